Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Public Class OutlineExportForm
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim name As String = TextBox1.Text
        ' The name is checked before anything is picked, because it becomes part of both the
        ' output file name and the written line.
        If GartaviaShare.IsInvalidFileName(name) Then
            MessageBox.Show("轮廓名称不能含有特殊字符！", "警告")
            Exit Sub
        End If
        Me.Hide()
        Dim pl As Polyline = GartaviaShare.SelPolyline("拾取轮廓线")
        ' A Nothing pick shows the form again and stops.
        If pl Is Nothing Then Me.Show() : Exit Sub
        Dim pos As Double() = GartaviaShare.SelPoint("拾取轮廓基点")
        If pos Is Nothing Then Me.Show() : Exit Sub
        ' The copy is not in the drawing; moving it puts the base point at the origin.
        Dim copy As Polyline = GartaviaShare.RebuildPL(pl, "")
        Edit.Move(copy, New Point3d(pos(0), pos(1), pos(2)), Point3d.Origin)
        Dim outTxt As New ArrayList
        ' The line reads PLine:name:count:data, where count is the vertex count less one; for
        ' example, a five-vertex outline gives 4.
        outTxt.Add("PLine:" & name & ":" & (copy.NumberOfVertices - 1) & ":" & GartaviaShare.GetPLData(copy))
        GartaviaShare.OutputTxt(outTxt, "轮廓导出 " + name)
        MessageBox.Show("已保存到桌面:  轮廓导出 " + name + ".txt", "说明")
    End Sub
End Class
