' Lays out a chain of fixed-length segments along a 3D alignment built from a picked plan polyline
' and a picked profile polyline, then writes each segment's end coordinates and cumulative
' rotation angle to a text file. Button1_Click drives the run: it collects both polylines, then
' steps forward 2 units at a time, trying five fixed rotations about the current axis at each
' step. At each step it keeps the rotation whose end point 计算坐标差 scores closest to the alignment.
' 计算坐标差 also sets the shared reachedLineEnd field, which is the only thing that stops the stepping
' loop. DmsToRadians and RadiansToDms convert between degree-minute-second strings and radians,
' and one KeyPress handler limits the three text boxes to numeric input.
Imports System.Math
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Public Class ShieldLayoutForm
    Private Sub ShieldLayoutForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The form is hidden so the user can pick objects in the drawing. It is shown again as it
        ' was when a pick is cancelled or the profile is too short, else with inputs disabled so
        ' progress is visible.
        Me.Hide()
        '获取平面轴线
        Dim pl As Polyline = GartaviaShare.SelPolyline("拾取盾构平面中心线")
        If pl Is Nothing Then
            Me.Show()
            Exit Sub
        End If
        pl = GartaviaShare.RebuildPL(pl, "拾取盾构平面中心线起点")
        If pl Is Nothing Then
            Me.Show()
            Exit Sub
        End If

        '获取纵断线
        Dim pl2 As Polyline = GartaviaShare.SelPolyline("拾取盾构纵断线")
        If pl2 Is Nothing Then
            Me.Show()
            Exit Sub
        End If

        pl2 = GartaviaShare.RebuildPL(pl2, "")
        ' The profile's horizontal extent divided by the TextBox2 scale gives the plan length it
        ' covers. For example, a width of 5000 at scale 2 covers 2500, so a 3000-long plan line is
        ' rejected.
        If (pl2.EndPoint.X - pl2.StartPoint.X) / Val(TextBox2.Text) < pl.Length Then
            MessageBox.Show("纵断线范围比平面线短!")
            Me.Show()
            Exit Sub
        End If

        Panel1.Enabled = False
        Me.Show()
        '排序并生成节点
        ProgressBar1.Maximum = pl.Length / 2
        ProgressBar1.Value = 0

        Dim plist As New ArrayList
        Dim plist_face As New ArrayList
        Dim angles As New ArrayList
        ProgressBar1.Value += 1
        '生成第一个点 
        Dim angle As Double = Atan(0.0017333333333333333)
        Dim p0 As Point3d = pl.GetPointAtDist(0)
        Dim vector As Vector3d = pl.GetFirstDerivative(p0)
        Dim vector2 As Vector3d = vector.GetNormal
        ' vector3 is the horizontal direction perpendicular to the unit tangent, so rotating about
        ' it tilts the tangent up or down.
        Dim vector3 As Vector3d = vector2.CrossProduct(Vector3d.ZAxis)
        Dim vector4 As Vector3d = vector2.RotateBy(angle, vector3)
        Dim vector5 As Vector3d = vector4.RotateBy(PI / 2, vector2)
        Dim vector6 As Vector3d = vector5.GetNormal
        ' Every segment is 2 units long: the end point is the start plus 2 times a unit direction.
        Dim p1 As Point3d = p0 + 2 * vector6
        '第二点
        vector3 = vector2.CrossProduct(Vector3d.ZAxis)
        ' The next axis is the tangent tilted by 2*angle and then turned 90° about the old
        ' tangent, the same turn used for p1. The loop carries it in vector2.
        vector4 = vector2.RotateBy(2 * angle, vector3)
        vector5 = vector4.RotateBy(PI / 2, vector2)
        vector6 = vector5.GetNormal
        vector2 = vector6
        plist.Add(p0)
        plist_face.Add(p1)
        ' p_angle accumulates the chosen rotations modulo 2π and is written out in DMS form for
        ' each row.
        Dim p_angle As Double = 0 '切时适应角度
        angles.Add(RadiansToDms(p_angle))
        ' p2 holds the current chain end; each iteration starts from it (m0) and replaces it with
        ' the winning candidate's end point.
        Dim p2 As Point3d = p1
        While reachedLineEnd = False
            If ProgressBar1.Value + 1 <= ProgressBar1.Maximum Then
                ProgressBar1.Value += 1
                Application.DoEvents()
            End If
            ' d starts at 1000, so a candidate wins only if its score is below that. If none does,
            ' a stays 0 and p2 stays m0.
            Dim d As Double = 1000
            Dim a As Double = 0
            Dim m0 As Point3d = p2
            Dim angle2 As Double = DmsToRadians("25°42′51.4″")
            ' A candidate is skipped when the cumulative angle lands in the closed 255°–285° band.
            ' For example, p_angle = 180° plus 102°51′25.7″ gives about 282.86°, so that candidate
            ' is skipped. The five candidates are at least 51° apart, so at most one is skipped
            ' per step.
            If (p_angle + angle2) Mod (2 * PI) < DmsToRadians("255°0′0″") Or (p_angle + angle2) Mod (2 * PI) > DmsToRadians("285°0′0″") Then
                vector3 = vector2.CrossProduct(Vector3d.ZAxis)
                vector4 = vector2.RotateBy(angle, vector3)
                vector5 = vector4.RotateBy(PI / 2 + p_angle + angle2, vector2)
                vector6 = vector5.GetNormal
                p1 = m0 + 2 * vector6
                ' 计算坐标差 runs a second time for the winner, and each call can set reachedLineEnd.
                If 计算坐标差(p1, pl, pl2) < d Then
                    d = 计算坐标差(p1, pl, pl2)
                    a = angle2
                    p2 = p1
                End If
            End If
            angle2 = DmsToRadians("102°51′25.7″")
            If (p_angle + angle2) Mod (2 * PI) < DmsToRadians("255°0′0″") Or (p_angle + angle2) Mod (2 * PI) > DmsToRadians("285°0′0″") Then
                vector3 = vector2.CrossProduct(Vector3d.ZAxis)
                vector4 = vector2.RotateBy(angle, vector3)
                vector5 = vector4.RotateBy(PI / 2 + p_angle + angle2, vector2)
                vector6 = vector5.GetNormal
                p1 = m0 + 2 * vector6
                If 计算坐标差(p1, pl, pl2) < d Then
                    d = 计算坐标差(p1, pl, pl2)
                    a = angle2
                    p2 = p1
                End If
            End If
            angle2 = DmsToRadians("180°0′0″")
            If (p_angle + angle2) Mod (2 * PI) < DmsToRadians("255°0′0″") Or (p_angle + angle2) Mod (2 * PI) > DmsToRadians("285°0′0″") Then
                vector3 = vector2.CrossProduct(Vector3d.ZAxis)
                vector4 = vector2.RotateBy(angle, vector3)
                vector5 = vector4.RotateBy(PI / 2 + p_angle + angle2, vector2)
                vector6 = vector5.GetNormal
                p1 = m0 + 2 * vector6
                If 计算坐标差(p1, pl, pl2) < d Then
                    d = 计算坐标差(p1, pl, pl2)
                    a = angle2
                    p2 = p1
                End If
            End If
            angle2 = DmsToRadians("257°8′34.3″")
            If (p_angle + angle2) Mod (2 * PI) < DmsToRadians("255°0′0″") Or (p_angle + angle2) Mod (2 * PI) > DmsToRadians("285°0′0″") Then
                vector3 = vector2.CrossProduct(Vector3d.ZAxis)
                vector4 = vector2.RotateBy(angle, vector3)
                vector5 = vector4.RotateBy(PI / 2 + p_angle + angle2, vector2)
                vector6 = vector5.GetNormal
                p1 = m0 + 2 * vector6
                If 计算坐标差(p1, pl, pl2) < d Then
                    d = 计算坐标差(p1, pl, pl2)
                    a = angle2
                    p2 = p1
                End If
            End If
            angle2 = DmsToRadians("334°17′8.6″")
            If (p_angle + angle2) Mod (2 * PI) < DmsToRadians("255°0′0″") Or (p_angle + angle2) Mod (2 * PI) > DmsToRadians("285°0′0″") Then
                vector3 = vector2.CrossProduct(Vector3d.ZAxis)
                vector4 = vector2.RotateBy(angle, vector3)
                vector5 = vector4.RotateBy(PI / 2 + p_angle + angle2, vector2)
                vector6 = vector5.GetNormal
                p1 = m0 + 2 * vector6
                If 计算坐标差(p1, pl, pl2) < d Then
                    d = 计算坐标差(p1, pl, pl2)
                    a = angle2
                    p2 = p1
                End If
            End If
            '-------------------
            vector4 = vector2.RotateBy(2 * angle, vector3)
            vector5 = vector4.RotateBy(PI / 2 + p_angle + a, vector2)
            vector6 = vector5.GetNormal
            vector2 = vector6
            ' Row i pairs a segment's start (plist) with its end (plist_face). The first row is p0
            ' to p1, and each later start is the previous end.
            plist.Add(m0)
            plist_face.Add(p2)
            ' Mod keeps p_angle in [0, 2π), because a and the previous value are both
            ' non-negative.
            p_angle = (p_angle + a) Mod (2 * PI)
            angles.Add(RadiansToDms(p_angle))
        End While

        Dim datlist As New ArrayList
        For i = 0 To plist.Count - 1
            Dim m As Point3d = plist(i)
            Dim m2 As Point3d = plist_face(i)
            Dim x0 = m.X
            Dim x1 = m2.X
            Dim y0 = m.Y
            Dim y1 = m2.Y
            ' The TextBox1 value only shifts Z in the text rows; the segment drawn below uses the
            ' unshifted points.
            Dim z0 = m.Z + Val(TextBox1.Text)
            Dim z1 = m2.Z + Val(TextBox1.Text)
            x0 = Round(x0, 4)
            x1 = Round(x1, 4)
            y0 = Round(y0, 4)
            y1 = Round(y1, 4)
            z0 = Round(z0, 4)
            z1 = Round(z1, 4)
            ' Each row holds six tab-separated coordinates rounded to 4 decimals, followed by the
            ' cumulative angle as a DMS string.
            datlist.Add(x0 & vbTab & y0 & vbTab & z0 & vbTab & x1 & vbTab & y1 & vbTab & z1 & vbTab & angles(i))
            ModelSpace.AddLine(m, m2)
        Next
        Me.Hide()
        Dim ss As String = HostApplicationServices.WorkingDatabase.Filename
        ' The output name is the drawing's file name without its folder or extension.
        ss = System.IO.Path.GetFileNameWithoutExtension(ss)
        GartaviaShare.OutputTxt(datlist, "盾构排版结果 " + ss)
        MessageBox.Show("已保存到桌面:  盾构排版结果 " + ss + ".txt", "说明")
    End Sub

    ''' <summary>
    ''' This starts False and is set to True only inside 计算坐标差, when the sampled distance passes the
    ''' end of the plan line.
    ''' </summary>
    Dim reachedLineEnd As Boolean = False
    ''' <summary>
    ''' Returns the smallest distance from p to about 101 sampled alignment points spaced 0.001
    ''' apart, within ±0.05 of p's closest station on pl. It returns 1000 if no sample succeeds.
    ''' </summary>
    Private Function 计算坐标差(ByVal p As Point3d, ByVal pl As Polyline, ByVal pl2 As Polyline)
        Dim pp As Point3d

        Dim kmpj As Double = Val(TextBox2.Text) '纵断面水平间距
        Dim kmcj As Double = Val(TextBox3.Text) '纵断面垂直间距
        Dim d As Double = 1000
        Dim p1 As Point3d = pl.GetClosestPointTo(p, False)
        ' d1 is the station: the distance along pl to the point closest to p.
        Dim d1 As Double = pl.GetDistAtPoint(p1)
        '在中心线上找临近点
        Dim d2 As Double = d1 + 0.05
        d1 = d1 - 0.05
        While d1 <= d2
            ' Sampling past the plan end stops the scan and flags the end for the caller's loop.
            If d1 > pl.Length Then
                reachedLineEnd = True
                Exit While
            End If
            Dim m1 As Point3d = pl.GetPointAtDist(d1)
            Try
                Dim vect1 = pl.GetFirstDerivative(m1)
                Dim angle = vect1.GetAngleTo(Vector3d.XAxis, -Vector3d.ZAxis)
                ' Format rounds X and Y to 3 decimals as text, and the assignment turns them back
                ' into Double.
                Dim y0 As Double = Format(m1.X, "0.000") '中心线上点的x y 坐标
                Dim z0 As Double = Format(m1.Y, "0.000")
                Dim m0 = d1 * kmpj '增加的纵断值
                '横纵断面图上的点
                Dim m2 As Point3d = pl2.StartPoint
                ' The station scaled by TextBox2 and offset by the profile's start X gives the
                ' matching X on the profile drawing.
                Dim m_z = m0 + m2.X '得到横纵断面图上的X 坐标
                Dim line0 As New Line(New Point3d(m_z, -10, 0), New Point3d(m_z, 10, 0))
                Dim m_p1 As IntPtr
                Dim m_p2 As IntPtr
                Dim pnts As New Point3dCollection
                ' ExtendArgument extends the short vertical line, so its ±10 Y range does not
                ' limit where it meets pl2; only the first intersection is used.
                pl2.IntersectWith(line0, Intersect.ExtendArgument, pnts, m_p1, m_p2)
                line0.Dispose()
                Dim m3 As Point3d = pnts(0)
                ' The height is measured from the profile's start Y and divided by the TextBox3
                ' scale. For example, an intersection at Y 130 with a start Y of 100 and a scale
                ' of 10 gives Z = 3.
                Dim z1 = (m3.Y - pl2.StartPoint.Y) / kmcj
                z1 = Format(z1, "0.000")
                pp = New Point3d(y0, z0, z1)
                If pp.DistanceTo(p) < d Then
                    d = pp.DistanceTo(p)
                End If
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
            End Try
            d1 = d1 + 0.001
        End While

        Return d
    End Function


    ''' <summary>
    ''' The string must contain °, ′ and ″ in that order. Val reads the leading number of each part;
    ''' for example, "30°30′0″" gives 30.5° before conversion to radians.
    ''' </summary>
    Private Function DmsToRadians(ByVal s As String) As Double
        '度分秒变换为弧度的转换程序
        Dim d As Double
        d = Val((s.Split("°"))(0))
        d = d + Val((s.Split("°"))(1).Split("′")(0)) / 60
        d = d + Val((s.Split("′"))(1).Split("″")(0)) / 3600
        d = PI * d / 180
        Return d
    End Function
    ''' <summary>
    ''' The result truncates to whole degrees and minutes and rounds seconds to one decimal. For
    ''' example, 1 rad is 57.29578°, which gives "57°17′44.8″".
    ''' </summary>
    Private Function RadiansToDms(ByVal a As Double) As String
        '弧度变换为度分秒
        a = a * 180 / PI
        Dim s As String
        s = Int(a).ToString + "°"
        s = s + Int((a - Int(a)) * 60).ToString + "′"
        s = s + Math.Round((((a - Int(a)) * 60 - Int((a - Int(a)) * 60)) * 60), 1).ToString + "″"
        Return s
    End Function
    ''' <summary>
    ''' The handler is shared by all three boxes and uses late binding on sender. TextBox1 also
    ''' accepts a leading minus sign; TextBox2 and TextBox3 accept only digits, backspace and a
    ''' single point.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox2.KeyPress, TextBox3.KeyPress
        Dim b As Boolean
        If sender.name = "TextBox1" Then
            b = InStr(sender.Text, ".") > 0 And e.KeyChar = "." '不能输2个小数点
            If b Then
                e.Handled = True
            Else
                ' A point is refused at caret position 0, so a value cannot start with ".".
                b = sender.SelectionStart = 0 And e.KeyChar = "."
                If b Then
                    e.Handled = True
                Else
                    b = sender.SelectionStart <> 0 And e.KeyChar = "-" '负号只能在开头
                    If b Then
                        e.Handled = True
                    Else
                        ' When the text already has a minus sign, any key with the caret at the
                        ' start and no selection is refused, so nothing can be typed before the
                        ' sign.
                        b = InStr(sender.text, "-") > 0 And sender.SelectionStart = 0 And sender.SelectionLength = 0 '负号前不能再输入
                        If b Then
                            e.Handled = True
                        Else
                            If Char.IsDigit(e.KeyChar) Or e.KeyChar = ControlChars.Back Then
                                '输入数值
                            ElseIf e.KeyChar = "-" Then
                                '输入负号
                            ElseIf e.KeyChar = "." Then
                                '输入点
                            Else
                                e.Handled = True
                            End If
                        End If
                    End If
                End If
            End If
        Else
            b = InStr(sender.Text, ".") > 0 And e.KeyChar = "." '不能输2个小数点
            If b Then
                e.Handled = True
            Else
                ' The other boxes apply the same point rules but have no minus branch, so they
                ' cannot take negative values.
                b = sender.SelectionStart = 0 And e.KeyChar = "."
                If b Then
                    e.Handled = True
                Else
                    If Char.IsDigit(e.KeyChar) Or e.KeyChar = ControlChars.Back Then
                    ElseIf e.KeyChar = "." Then
                    Else
                        e.Handled = True
                    End If
                End If
            End If
        End If


    End Sub
End Class
