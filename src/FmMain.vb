Imports Autodesk.AutoCAD.ApplicationServices
Public Class FmMain
    ''' <summary>
    ''' Hiding the modal panel ends its ShowDialog once the tool returns, so bim ends with the
    ''' tool.
    ''' </summary>
    Private Sub RunTool(ByVal dlg As Form)
        ' Hiding comes first, so the panel is gone before the tool form appears.
        Me.Hide()
        Application.ShowModalDialog(dlg)
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Button1 hides the panel like the other tools, but calls Main.txdc directly instead of
        ' opening a form through RunTool.
        Me.Hide()
        Dim m As New Main()
        m.txdc()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Each click builds a fresh form, so nothing typed in an earlier run is kept.
        RunTool(New PlanProfileForm())
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        RunTool(New RoadMarkingForm())
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        RunTool(New RouteExportForm())
    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        RunTool(New AnchorForm())
    End Sub
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        RunTool(New OutlineExportForm())
    End Sub
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        RunTool(New ShieldLayoutForm())
    End Sub
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' The log dialog is the one button that leaves this panel visible. It is shown modally,
        ' with the panel as its owner.
        Dim dlg As New Fmlog()
        dlg.ShowDialog(Me)
    End Sub
End Class
