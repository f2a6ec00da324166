Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Public Class AnchorForm
    ''' <summary>
    ''' A Nothing result, here and below, shows the form again and ends the command without writing
    ''' a file.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Hide()
        Dim lns As ArrayList = GartaviaShare.SelLines("拾取锚杆")
        If lns Is Nothing Then Me.Show() : Exit Sub
        Dim pos As Double() = GartaviaShare.SelPoint("拾取隧道中心点")
        If pos Is Nothing Then Me.Show() : Exit Sub
        Dim c As New Point3d(pos(0), pos(1), pos(2))
        Dim outTxt As New ArrayList
        outTxt.Add("序号" & vbTab & "起点x" & vbTab & "起点y" & vbTab & "终点x" & vbTab & "终点y" & vbTab & "长度")
        For i As Integer = 0 To lns.Count - 1
            Dim ln As Line = lns(i)
            ' The bolt starts at the end nearer the tunnel centre.
            Dim p1 As Point3d = ln.StartPoint
            Dim p2 As Point3d = ln.EndPoint
            ' On a tie the line keeps its own direction.
            If p2.DistanceTo(c) < p1.DistanceTo(c) Then
                p1 = ln.EndPoint
                p2 = ln.StartPoint
            End If
            ' Coordinates are offsets from the centre pick. For example, centre (10,5) and near
            ' end (13,9) give 3.000 and 4.000. The length does not depend on the swap.
            outTxt.Add((i + 1) & vbTab & Format(p1.X - c.X, "0.000") & vbTab & Format(p1.Y - c.Y, "0.000") & vbTab & Format(p2.X - c.X, "0.000") & vbTab & Format(p2.Y - c.Y, "0.000") & vbTab & Format(ln.Length, "0.000"))
        Next
        ' The output is named after the drawing file, without its folder or extension.
        Dim FileN As String = HostApplicationServices.WorkingDatabase.Filename
        FileN = IO.Path.GetFileNameWithoutExtension(FileN)
        GartaviaShare.OutputTxt(outTxt, "暗挖锚杆 " + FileN)
        MessageBox.Show("已保存到桌面:  暗挖锚杆 " + FileN + ".txt", "说明")
    End Sub
End Class
