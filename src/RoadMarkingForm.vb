Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Public Class RoadMarkingForm
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim len As Double = Val(TextBox1.Text)
        If len <= 0 Then
            MessageBox.Show("切分长度应大于0！", "警告")
            Exit Sub
        End If
        Me.Hide()
        Dim pl As Polyline = GartaviaShare.SelPolyline("拾取道路标线")
        If pl Is Nothing Then Me.Show() : Exit Sub
        Dim n As Integer = 0
        For i As Integer = 0 To pl.NumberOfVertices - 2
            Dim d As Double = pl.GetDistanceAtParameter(i)
            Dim dEnd As Double = pl.GetDistanceAtParameter(i + 1)
            ' Pieces run from the segment start; the last one takes what is left, and a rest below
            ' 1e-6 is joined to the piece before it.
            While d < dEnd
                Dim d2 As Double = d + len
                If d2 > dEnd - 0.000001 Then d2 = dEnd
                Dim p1 As Point3d = pl.GetPointAtDist(d)
                Dim p2 As Point3d = pl.GetPointAtDist(d2)
                Dim id As ObjectId
                If pl.GetBulgeAt(i) = 0 Then
                    id = ModelSpace.AddLine(p1, p2)
                Else
                    Dim seg As CircularArc2d = pl.GetArcSegment2dAt(i)
                    Dim c As New Point3d(seg.Center.X, seg.Center.Y, p1.Z)
                    ' Angles of the piece ends, counterclockwise from +X.
                    Dim a1 As Double = (p1 - c).GetAngleTo(Vector3d.XAxis, -Vector3d.ZAxis)
                    Dim a2 As Double = (p2 - c).GetAngleTo(Vector3d.XAxis, -Vector3d.ZAxis)
                    ' Arcs run counterclockwise, so a clockwise piece (negative bulge) is drawn
                    ' from its end.
                    If pl.GetBulgeAt(i) > 0 Then
                        id = ModelSpace.AppendEntity(New Arc(c, seg.Radius, a1, a2))
                    Else
                        id = ModelSpace.AppendEntity(New Arc(c, seg.Radius, a2, a1))
                    End If
                End If
                ModelSpace.SetLayer(id, pl.Layer)
                n = n + 1
                d = d2
            End While
        Next
        MessageBox.Show("已切分为 " & n & " 段", "说明")
    End Sub
End Class
