Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Public Class RouteExportForm
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Hide()
        Dim polyc As Polyline = GartaviaShare.SelPolyline("拾取道路平面中心线")
        If polyc Is Nothing Then Me.Show() : Exit Sub
        ' The centreline is passed to RebuildPL with a prompt for its start point, and a Nothing
        ' result is treated like a cancelled pick.
        polyc = GartaviaShare.RebuildPL(polyc, "拾取道路平面中心线起点")
        If polyc Is Nothing Then Me.Show() : Exit Sub
        Dim polyLD As Polyline = GartaviaShare.SelPolyline("拾取道路纵断线")
        If polyLD Is Nothing Then Me.Show() : Exit Sub
        polyLD = GartaviaShare.RebuildPL(polyLD, "")
        ' Val reads an empty or non-numeric box as 0. A scale of 0 makes the Double divisions
        ' below give infinity or NaN instead of an error.
        Dim StartStAt As Double = Val(TextBox1.Text)
        Dim StartSt As Double = Val(TextBox2.Text)
        Dim Hrate As Double = Val(TextBox3.Text)
        Dim Zrate As Double = Val(TextBox4.Text)
        ' Each profile vertex becomes "station,elevation", e.g. 100 right of and 35 above the
        ' profile start, with scales 1 and 10, start station 0 and elevation 7.4, gives
        ' "100.000,10.900".
        Dim zd As String = ""
        For i As Integer = 0 To polyLD.NumberOfVertices - 1
            Dim pt As Point2d = polyLD.GetPoint2dAt(i)
            ' Stations and elevations are measured from the profile's first vertex, not from the
            ' drawing origin, and then shifted by the start values.
            Dim st As Double = (pt.X - polyLD.StartPoint.X) / Hrate + StartStAt
            Dim z As Double = (pt.Y - polyLD.StartPoint.Y) / Zrate + StartSt
            If i > 0 Then zd = zd & " "
            zd = zd & Format(st, "0.000") & "," & Format(z, "0.000")
        Next
        Dim outTxt As New ArrayList
        ' Both lines give the count as vertices less one, followed by the data; the profile data
        ' is space-separated station,elevation pairs.
        outTxt.Add("平面:" & (polyc.NumberOfVertices - 1) & ":" & GartaviaShare.GetPLData(polyc))
        outTxt.Add("纵断:" & (polyLD.NumberOfVertices - 1) & ":" & zd)
        Dim FileN As String = HostApplicationServices.WorkingDatabase.Filename
        FileN = IO.Path.GetFileNameWithoutExtension(FileN)
        GartaviaShare.OutputTxt(outTxt, "路线导出 " + FileN)
        MessageBox.Show("已保存到桌面:  路线导出 " + FileN + ".txt", "说明")
    End Sub
End Class
