''' <summary>
''' Each test loads a drawing, answers picks through Console.In and checks the message shown and
''' what is drawn or written. dlbx cuts each polyline segment on its own into pieces of the given
''' length, with the last piece of a segment taking the remainder: 10 gives 4, 4, 2, and the half
''' circle of length 5π gives 4, 4, 4, 3.708. The pieces keep the source layer and the polyline
''' stays, while a length of zero is refused. lxdc, awmg and lkdc write coordinates relative to
''' picked points. Panel buttons 2 to 7 open the six tools, and button 8 opens the change log.
''' </summary>
Public Class ToolFormsTests

    <Fact>
    Public Sub DlbxCutsLinesAndArcs()
        ' 10 straight, then a clockwise half circle of radius 5 over (15,5).
        OpenDrawing("dlbx", "LWPOLYLINE|8|mark|90|3|10|0|20|0|10|10|20|0|42|-1|10|20|20|0")
        Dim form As New RoadMarkingForm()
        form.Show()
        form.TextBox1.Text = "4"
        Picks("5,0")
        Dim shown = Dialogs(Sub() Run(form, "Button1_Click"))
        form.Close()
        Assert.Equal({"说明|已切分为 7 段"}, shown)
        Dim lines = Entities("LINE").Cast(Of Line)()
        Assert.Equal({4.0, 4.0, 2.0}, lines.Select(Function(l) Math.Round(l.Length, 3)))
        Assert.Equal(New Point3d(10, 0, 0), lines.Last().EndPoint)
        Dim arcs = Entities("ARC").Cast(Of Arc)()
        Assert.Equal({4.0, 4.0, 4.0, 3.708}, arcs.Select(Function(a) Math.Round(a.Length, 3)))
        ' The pieces follow the upper half, from angle π down to 0.
        Assert.Equal(Math.PI, arcs(0).EndAngle, 9)
        Assert.Equal(Math.PI - 0.8, arcs(0).StartAngle, 9)
        Assert.All(arcs, Sub(a) Assert.True(a.StartAngle < a.EndAngle AndAlso a.EndAngle <= Math.PI + 0.000000001 AndAlso a.Center = New Point3d(15, 0, 0)))
        Assert.All(Entities("LINE,ARC"), Sub(en) Assert.Equal("mark", en.Layer))
        Assert.Single(Entities("LWPOLYLINE"))
    End Sub

    <Fact>
    Public Sub DlbxRefusesLengthNotAboveZero()
        OpenDrawing("dlbx0", "LWPOLYLINE|8|mark|90|2|10|0|20|0|10|10|20|0")
        Dim form As New RoadMarkingForm()
        form.Show()
        form.TextBox1.Text = "0"
        Dim shown = Dialogs(Sub() Run(form, "Button1_Click"))
        Assert.True(form.Visible)
        form.Close()
        Assert.Equal({"警告|切分长度应大于0！"}, shown)
        Assert.Empty(Entities("LINE,ARC"))
    End Sub

    <Fact>
    Public Sub LxdcWritesPlanAndProfile()
        ' The plan is picked from its far end; the profile is drawn right to left.
        OpenDrawing("lxdc",
            "LWPOLYLINE|8|plan|90|3|10|0|20|0|42|1|10|10|20|0|10|20|20|0",
            "LWPOLYLINE|8|profile|90|3|10|1100|20|510|10|1050|20|520|10|1000|20|500")
        Dim form As New RouteExportForm()
        form.Show()
        form.TextBox1.Text = "100"
        Picks("15,0", "20,0", "1050,515")
        Dim shown = Dialogs(Sub() Run(form, "Button1_Click"))
        form.Close()
        Assert.Equal({"说明|已保存到桌面:  路线导出 lxdc.txt"}, shown)
        Assert.Equal({"平面:2:20,0 10,0;10,0 0,0 5,-5", "纵断:2:100.000,7.400 150.000,9.400 200.000,8.400"},
                     ReadDesktop("路线导出 lxdc.txt"))
    End Sub

    <Fact>
    Public Sub AwmgWritesBoltsFromTheCentre()
        OpenDrawing("awmg",
            "LINE|8|0|10|97|20|196|30|0|11|94|21|192|31|0",
            "LINE|8|0|10|103|20|200|30|0|11|106|21|200|31|0",
            "LINE|8|0|10|100|20|209|30|0|11|100|21|203|31|0")
        Dim form As New AnchorForm()
        form.Show()
        Picks("105,200 100,207 95,194", "100,200")
        Dim shown = Dialogs(Sub() Run(form, "Button1_Click"))
        form.Close()
        Assert.Equal({"说明|已保存到桌面:  暗挖锚杆 awmg.txt"}, shown)
        Assert.Equal({"序号	起点x	起点y	终点x	终点y	长度",
                      "1	3.000	0.000	6.000	0.000	3.000",
                      "2	0.000	3.000	0.000	9.000	6.000",
                      "3	-3.000	-4.000	-6.000	-8.000	5.000"}, ReadDesktop("暗挖锚杆 awmg.txt"))
    End Sub

    <Fact>
    Public Sub LkdcWritesOutlineFromBasePoint()
        OpenDrawing("lkdc", "LWPOLYLINE|8|0|90|4|10|100|20|50|10|110|20|50|10|110|20|60|42|1|10|102|20|60")
        Dim form As New OutlineExportForm()
        form.Show()
        Picks("105,50", "100,50")
        Dim shown = Dialogs(Sub() Run(form, "Button1_Click"))
        form.Close()
        Assert.Equal({"说明|已保存到桌面:  轮廓导出 轮廓1.txt"}, shown)
        Assert.Equal({"PLine:轮廓1:3:0,0 10,0;10,0 10,10;10,10 2,10 6,14"}, ReadDesktop("轮廓导出 轮廓1.txt"))
        Assert.Equal(New Point3d(100, 50, 0), CType(Entities("LWPOLYLINE")(0), Polyline).StartPoint)
    End Sub

    <Fact>
    Public Sub LkdcRefusesSpecialCharacter()
        OpenDrawing("lkdc0", "LWPOLYLINE|8|0|90|2|10|0|20|0|10|10|20|0")
        Dim form As New OutlineExportForm()
        form.Show()
        form.TextBox1.Text = "a|b"
        Dim shown = Dialogs(Sub() Run(form, "Button1_Click"))
        Assert.True(form.Visible)
        form.Close()
        Assert.Equal({"警告|轮廓名称不能含有特殊字符！"}, shown)
        Assert.Empty(Directory.GetFiles(Desktop))
    End Sub

    <Fact>
    Public Sub BimPanelOpensEachToolAndTheLog()
        OpenDrawing("bim", "LAYER|2|0|62|7")
        Dim titles As String() = {"平面纵断", "道路标线", "路线导出", "暗挖锚杆", "轮廓导出", "盾构排版"}
        For i As Integer = 0 To titles.Length - 1
            Dim button As String = "Button" & (i + 2) & "_Click"
            ' The panel is shown as bim shows it; its button runs once it is up. ShowModalDialog
            ' returns only when the panel closes after the tool.
            Dim panel As New FmMain()
            AddHandler panel.Shown, Sub() panel.BeginInvoke(New Action(Sub() Run(panel, button)))
            Dim shown = Dialogs(Sub() Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(panel))
            Assert.Equal({titles(i)}, shown)
            Assert.False(panel.Visible)
        Next
        Dim main As New FmMain()
        main.Show()
        Dim log As String = Nothing
        Dim seen = Dialogs(Sub() Run(main, "Button8_Click"), Sub(f) log = CType(f, Fmlog).TextBox1.Text)
        Assert.True(main.Visible)
        main.Close()
        Assert.Equal({"更新日志"}, seen)
        Assert.Contains("道路标线(dlbx)", log)
        Assert.Contains("轮廓导出(lkdc)", log)
    End Sub

End Class
