' Builds a station table along a road centreline polyline and writes it to a tab-separated text
' file. Export has the user pick the centreline, a profile polyline and optional extra plan and
' profile constraint lines, then collects stations from vertices, equal spacing and split points.
' RemoveCloseStations thins those stations before each one is turned into x, y, z, direction and
' constraint offsets. The load and timer handlers decide whether Panel1 is enabled, and the
' checkbox, radio and key handlers keep the inputs consistent with the chosen options.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Public Class PlanProfileForm
    Private rg3ss3 As String
    Private allow As Boolean
    Private XYZ(,) As String
#Region "按钮一"
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Export runs only when RegClass.AllowRun accepts the allow flag set by Timer1_Tick.
        If Not RegClass.AllowRun(allow) Then Exit Sub
        Export()
    End Sub
    Private Sub Export()
        If Val(ComboBox1.Text) > 100 Or Val(ComboBox1.Text) < 0.001 Then
            MessageBox.Show("等分间距应取 0.001m-100m 之间！", "警告")
            Exit Sub
        End If
        ' The form stays hidden while the user picks entities, and every cancelled pick shows it
        ' again before leaving.
        Me.Hide()
        Dim OutStr As String = ""
        Dim polyc As Polyline = GartaviaShare.SelPolyline("拾取道路平面中心线")
        If polyc Is Nothing Then Me.Show() : Exit Sub
        ' RebuildPL is given a start-point prompt only for the centreline, so stations are
        ' measured from the end the user picks.
        polyc = GartaviaShare.RebuildPL(polyc, "拾取道路平面中心线起点")
        If polyc Is Nothing Then Me.Show() : Exit Sub
        Dim plylsH As New ArrayList
        If ComboBox3.SelectedIndex > 0 Then
            ' The selected index of ComboBox3 is the number of extra plan lines to pick, so index
            ' 0 asks for none.
            For i As Integer = 1 To ComboBox3.SelectedIndex
                Dim plyH As Polyline = GartaviaShare.SelPolyline("拾取附加平面约束线" + i.ToString)
                If plyH Is Nothing Then Me.Show() : Exit Sub
                ' Each extra line's layer name becomes a column title appended to the header row.
                OutStr = OutStr + vbTab + plyH.Layer
                plyH = GartaviaShare.RebuildPL(plyH, "")
                plylsH.Add(plyH)
            Next
        End If
        Dim polyLD As Polyline = GartaviaShare.SelPolyline("拾取道路纵断线")
        If polyLD Is Nothing Then Me.Show() : Exit Sub
        polyLD = GartaviaShare.RebuildPL(polyLD, "")
        Dim plylsZ As New ArrayList
        If ComboBox4.SelectedIndex > 0 Then
            For i As Integer = 1 To ComboBox4.SelectedIndex
                Dim plyZ As Polyline = GartaviaShare.SelPolyline("拾取附加纵断约束线" + i.ToString)
                If plyZ Is Nothing Then Me.Show() : Exit Sub
                OutStr = OutStr + vbTab + plyZ.Layer
                plyZ = GartaviaShare.RebuildPL(plyZ, "")
                plylsZ.Add(plyZ)
            Next
        End If
        Dim distsPL As New ArrayList
        Dim outxls As New ArrayList
        Dim StartStAt, StartSt As Double
        StartStAt = Val(TextBox1.Text)
        StartSt = Val(TextBox2.Text)
        Dim Hrate = Val(TextBox3.Text)
        Dim Zrate = Val(TextBox4.Text)
        Dim ArrPt3d As New ArrayList
        Dim ArrAgl As New ArrayList
        Dim ArrHeigLay As New ArrayList
        Dim ArrFrontLay As New ArrayList
        ' Stations are kept only as far as the profile reaches along the centreline.
        Dim existSt As Double = (polyLD.EndPoint.X - polyLD.StartPoint.X) / Hrate
        If CheckBox3.Checked Then            '保留原横纵线节点（禁用项）
            For i As Integer = 0 To polyc.NumberOfVertices - 1
                Dim nowSt As Double = polyc.GetDistAtPoint(polyc.GetPoint3dAt(i))
                distsPL.Add(nowSt)
            Next
            ' Vertex 0 is skipped because the profile start maps to station 0.
            For i As Integer = 1 To polyLD.NumberOfVertices - 1
                Dim pt As Point2d = polyLD.GetPoint2dAt(i)
                Dim nowSt = (pt.X - polyLD.StartPoint.X) / Hrate
                ' Profile vertices beyond the centreline length end the loop.
                If nowSt < polyc.Length Then
                    If Not distsPL.Contains(nowSt) Then
                        distsPL.Add(nowSt)
                    End If
                Else
                    Exit For
                End If
            Next
        Else
            ' Without kept vertices, only the centreline's start and end distances seed the list.
            distsPL.Add(polyc.GetDistAtPoint(polyc.GetPoint3dAt(0)))
            distsPL.Add(polyc.GetDistAtPoint(polyc.GetPoint3dAt(polyc.NumberOfVertices - 1)))
        End If
        If CheckBox1.Checked Then        '等分平面中心线
            Dim Dislen As Double = Val(ComboBox1.Text)
            Dim SingleDist As Double = Dislen
            ' Multiples of the interval below the centreline length are added. With length 55 and
            ' interval 20, this adds 20 and 40.
            While SingleDist < polyc.Length
                ' Contains compares doubles exactly, so near-equal distances are left for
                ' RemoveCloseStations to drop.
                If Not distsPL.Contains(SingleDist) Then
                    distsPL.Add(SingleDist)
                End If
                SingleDist = SingleDist + Dislen
            End While
        End If
        If CheckBox2.Checked Then        '分割线分割
            If RadioButton1.Checked Then
                Dim ss() As String = Split(TextBox5.Text, ",")
                For Each s As String In ss
                    If s <> "" Then
                        ' Typed values are full stations, so the start station is subtracted. With
                        ' StartStAt 1000, the text "1020,1500" and length 300, 20 is added and 480
                        ' is rejected.
                        Dim n = Val(s) - StartStAt
                        If n >= 0 And n < polyc.Length And Not distsPL.Contains(n) Then
                            distsPL.Add(n)
                        End If
                    End If
                Next
            Else
                Dim Lines As ArrayList = GartaviaShare.GetLineByLayer(ComboBox2.Text)
                For Each ln As Line In Lines
                    ' The split line is flattened to Z=0 so it can meet the centreline in plan,
                    ' and only its first intersection is used.
                    Dim ln2 As New Line(New Point3d(ln.StartPoint.X, ln.StartPoint.Y, 0), New Point3d(ln.EndPoint.X, ln.EndPoint.Y, 0))
                    Dim poinC As New Point3dCollection
                    polyc.IntersectWith(ln2, Intersect.OnBothOperands, poinC, IntPtr.Zero, IntPtr.Zero)
                    ln2.Dispose()
                    If poinC.Count > 0 Then
                        Dim dist As Double = polyc.GetDistAtPoint(poinC(0))
                        distsPL.Add(dist)
                    End If
                Next
            End If
        End If
        ' RemoveCloseStations compares each entry with the last kept one, so the list must be
        ' ascending first.
        distsPL.Sort()
        distsPL = RemoveCloseStations(distsPL, existSt)         '去除小于0.01且非唯一的点
        ' Each station becomes one output row. An AutoCAD exception at any step leaves that
        ' station out.
        For i As Integer = 0 To distsPL.Count - 1
            Dim thePoint = polyc.GetPointAtDist(distsPL(i))
            Try
                Dim derv As Vector3d = polyc.GetFirstDerivative(thePoint)
                ' Measuring about -Z gives the counter-clockwise angle of the travel direction
                ' from the X axis, in radians.
                Dim Angle As Double = derv.GetAngleTo(Vector3d.XAxis, -Vector3d.ZAxis)
                ' Formatting to "0.000" and converting back rounds the coordinate to three
                ' decimals.
                Dim tempx As Double = Format(thePoint.X, "0.000")
                Dim tempy As Double = Format(thePoint.Y, "0.000")
                ' The station is mapped back to profile X. A short vertical line there, extended
                ' by ExtendArgument, finds the profile height at any Y.
                Dim tx As Double = distsPL(i) * Hrate + polyLD.StartPoint.X
                Dim pp As New Point3d(tx, -10, 0)
                Dim lp As New Point3d(tx, 10, 0)
                Dim txln As New Line(pp, lp)
                Dim interPO As New Point3dCollection
                polyLD.IntersectWith(txln, Intersect.ExtendArgument, interPO, IntPtr.Zero, IntPtr.Zero)
                txln.Dispose()
                ' The profile height is unscaled by Zrate and offset by StartSt. With startY 0,
                ' intersection Y 55 and Zrate 10, z is StartSt + 5.5.
                Dim tempz As Double = (interPO(0).Y - polyLD.StartPoint.Y) / Zrate + StartSt
                tempz = Format(tempz, "0.000")
                ArrPt3d.Add(New Point3d(tempx, tempy, tempz))
                ArrAgl.Add(Angle)
                If plylsH.Count > 0 Then
                    Dim StrH As String = ""
                    For k As Integer = 0 To plylsH.Count - 1
                        Dim lenH As Double = GartaviaShare.CalculateParameter(polyc, plylsH(k), thePoint, Nothing)
                        ' A result of -1 leaves an empty cell so the columns stay aligned with the
                        ' header.
                        If lenH = -1 Then
                            StrH = StrH + vbTab
                        Else
                            StrH = StrH + vbTab + CStr(Math.Round(lenH * 1000, 0))
                        End If
                    Next
                    ArrHeigLay.Add(StrH)
                Else
                    ArrHeigLay.Add("")
                End If
                If plylsZ.Count > 0 Then
                    Dim StrF As String = ""
                    For k As Integer = 0 To plylsZ.Count - 1
                        Dim ptDir As New Vector3d(0, 1, 0)
                        Dim lenF As Double = GartaviaShare.CalculateParameter(polyLD, plylsZ(k), interPO(0), ptDir)
                        If lenF = -1 Then
                            StrF = StrF + vbTab
                        Else
                            ' Profile offsets are divided by Zrate to undo the vertical scale,
                            ' then multiplied by 1000 and rounded.
                            StrF = StrF + vbTab + CStr(Math.Round(lenF * 1000 / Zrate, 0))
                        End If
                    Next
                    ArrFrontLay.Add(StrF)
                Else
                    ArrFrontLay.Add("")
                End If
                ' outxls keeps the station for each completed row, and the output loop reads it by
                ' the same index as ArrPt3d.
                outxls.Add(distsPL(i))
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
            End Try
        Next
        Dim outTxt As New ArrayList
        Dim head As String = "桩号" + vbTab + "x" + vbTab + "y" + vbTab + "z" + vbTab + "前进方向" + OutStr
        outTxt.Add(head)
        For i As Integer = 0 To ArrPt3d.Count - 1
            Dim pt As Point3d = ArrPt3d(i)
            ' The start station turns the distance back into a full station, so 20 with StartStAt
            ' 1000 prints 1020.000.
            Dim zhst As Double = outxls(i) + StartStAt
            head = Format(zhst, "0.000") + vbTab + Format(pt.X, "0.000") + vbTab + Format(pt.Y, "0.000") + vbTab + Format(pt.Z, "0.000") + vbTab + Format(ArrAgl(i), "0.000") & ArrHeigLay(i) & ArrFrontLay(i)
            outTxt.Add(head)
        Next
        ' The output file is named after the current drawing without its extension.
        Dim FileN As String = HostApplicationServices.WorkingDatabase.Filename
        FileN = IO.Path.GetFileNameWithoutExtension(FileN)
        GartaviaShare.OutputTxt(outTxt, "平面纵断 " + FileN)
        MessageBox.Show("已保存到桌面:  平面纵断 " + FileN + ".txt", "说明")
    End Sub
    ''' <summary>
    ''' 去除小于0.01且非唯一的点
    ''' </summary>
    ''' <param name="dists"></param>
    ''' <param name="existSt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function RemoveCloseStations(ByVal dists As ArrayList, existSt As Double) As ArrayList
        ' The first station is always kept. Each later one is kept only if it is more than 0.01
        ' beyond the last kept one and no greater than existSt. For [0, 0.005, 10, 10.008, 400]
        ' with existSt 300, the result is [0, 10].
        Dim newArray As New ArrayList
        Dim temp As Double = dists(0)
        newArray.Add(temp)
        For i As Integer = 1 To dists.Count - 1
            Dim nextone As Double = dists(i)
            If nextone - temp > 0.01 And nextone <= existSt Then
                newArray.Add(nextone)
                temp = nextone
            End If
        Next
        Return newArray
    End Function
#End Region
#Region "窗体加载"
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabling the timer first makes this check run once.
        Timer1.Enabled = False
        Label7.Visible = True
        ' Label7 is shown only while RegClass.NetTime is running.
        rg3ss3 = RegClass.NetTime
        Label7.Visible = False
        allow = RegClass.expire(rg3ss3)
        ' Panel1 is enabled here only when RegClass.expire returns False.
        If Not allow Then Panel1.Enabled = True
    End Sub
    Private Sub PlanProfileForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComboBox1.SelectedIndex() = 2
        ComboBox3.SelectedIndex() = 0
        ComboBox4.SelectedIndex = 0
        ' Label7 is moved from Panel1 onto the form and brought to the front, so it can show while
        ' Panel1 is disabled.
        Panel1.Controls.Remove(Label7)
        Me.Controls.Add(Label7)
        Me.Controls.SetChildIndex(Label7, 0)
        Panel1.Enabled = False
        Dim arr As New ArrayList
        Dim db As Database = HostApplicationServices.WorkingDatabase
        ' All layer names are read, sorted and listed in ComboBox2 for choosing the split-line
        ' layer.
        Using ts As Transaction = db.TransactionManager.StartTransaction
            Dim tb As LayerTable = ts.GetObject(db.LayerTableId, OpenMode.ForRead)
            For Each oi As ObjectId In tb
                Dim ltblR As LayerTableRecord = ts.GetObject(oi, OpenMode.ForRead)
                arr.Add(ltblR.Name)
            Next
        End Using
        arr.Sort()
        ComboBox2.Items.AddRange(arr.ToArray)
        ComboBox2.SelectedIndex() = 0
        ' When findRegisterKind is "2", enabling Panel1 waits for the timer check; otherwise
        ' Panel1 is enabled at once.
        If RegClass.findRegisterKind = "2" Then Timer1.Enabled = True Else Panel1.Enabled = True
    End Sub
#End Region
#Region "checkbox2"
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ComboBox1.Enabled = CheckBox1.Checked
        If CheckBox1.Checked Then
            CheckBox3.Enabled = True
        ElseIf Not CheckBox1.Checked And Not CheckBox2.Checked Then
            CheckBox3.Enabled = False
            CheckBox3.Checked = True
        End If
    End Sub
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked Then
            RadioButton1.Enabled = True
            RadioButton2.Enabled = True
            ' Manual split entry uses TextBox5 and layer-based splitting uses ComboBox2 and
            ' Button2, so only the chosen mode's controls are active.
            TextBox5.ReadOnly = RadioButton2.Checked
            ComboBox2.Enabled = RadioButton2.Checked
            Button2.Enabled = RadioButton2.Checked
            Label5.Enabled = RadioButton1.Checked
            Label6.Enabled = RadioButton2.Checked
        Else
            RadioButton1.Enabled = False
            RadioButton2.Enabled = False
            Label5.Enabled = False
            Label6.Enabled = False
            TextBox5.ReadOnly = True
            ComboBox2.Enabled = False
            Button2.Enabled = False
        End If
        If CheckBox2.Checked Then
            CheckBox3.Enabled = True
        ElseIf Not CheckBox2.Checked And Not CheckBox1.Checked Then
            CheckBox3.Enabled = False
            CheckBox3.Checked = True
        End If
    End Sub
#Region "非数字禁止输入自定义分割点"
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress, TextBox1.KeyPress, TextBox4.KeyPress, TextBox3.KeyPress, ComboBox1.KeyPress, TextBox5.KeyPress
        ' TextBox2 accepts digits, backspace, one '-' only at the start, and one '.' not at the
        ' start.
        If sender.name = "TextBox2" Then
            If InStr(sender.Text, ".") > 0 And e.KeyChar = "." Then
                e.Handled = True
            ElseIf sender.SelectionStart = 0 And e.KeyChar = "." Then
                e.Handled = True
            ElseIf sender.SelectionStart <> 0 And e.KeyChar = "-" Then         '负号只能位于首作
                e.Handled = True
            ElseIf InStr(sender.text, "-") > 0 And sender.SelectionStart = 0 And sender.SelectionLength = 0 Then
                e.Handled = True
            Else
                If Char.IsDigit(e.KeyChar) Or e.KeyChar = ChrW(Keys.Back) Then        '只能输入数字和回格键       
                ElseIf e.KeyChar = "-" Then
                ElseIf e.KeyChar = "." Then
                Else
                    e.Handled = True
                End If
                If Not e.Handled Then
                    e.Handled = False
                Else
                    e.Handled = True
                End If
            End If
        ElseIf sender.name = "TextBox5" Then        '分割点桩号处理
            ' TextBox5 takes comma-separated stations and refuses a '0' typed at the start.
            If sender.SelectionStart = 0 And e.KeyChar = "0" Then
                e.Handled = True
            ElseIf Char.IsDigit(e.KeyChar) Or e.KeyChar = ChrW(Keys.Back) Then        '只能输入数字和回格键       
            ElseIf e.KeyChar = "," Then
            ElseIf e.KeyChar = "." Then
            Else
                e.Handled = True
            End If
            If Not e.Handled Then
                e.Handled = False
            Else
                e.Handled = True
            End If
        Else
            ' The remaining boxes accept digits, backspace and a single '.' that is not first.
            If InStr(sender.Text, ".") > 0 And e.KeyChar = "." Then
                e.Handled = True
            ElseIf sender.SelectionStart = 0 And e.KeyChar = "." Then
                e.Handled = True
            Else
                If Char.IsDigit(e.KeyChar) Or e.KeyChar = ChrW(Keys.Back) Then        '只能输入数字和回格键       
                ElseIf e.KeyChar = "." Then
                Else
                    e.Handled = True
                End If
                If Not e.Handled Then
                    e.Handled = False
                Else
                    e.Handled = True
                End If
            End If
        End If
        
    End Sub
#End Region
    ''' <summary>
    ''' Only RadioButton1 is handled because switching to RadioButton2 unchecks RadioButton1 and
    ''' raises this same event.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        TextBox5.ReadOnly = RadioButton2.Checked
        ComboBox2.Enabled = RadioButton2.Checked
        Button2.Enabled = RadioButton2.Checked
        Label5.Enabled = RadioButton1.Checked
        Label6.Enabled = RadioButton2.Checked
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Hide()
        Dim line1 As Line = GartaviaShare.SelLine("点选分割线")
        If line1 IsNot Nothing Then
            ' IndexOf returns -1 for a layer not in the list, which leaves ComboBox2 with no
            ' selection.
            ComboBox2.SelectedIndex() = ComboBox2.Items.IndexOf(line1.Layer)
        End If
        Me.Show()
    End Sub
#End Region
End Class
