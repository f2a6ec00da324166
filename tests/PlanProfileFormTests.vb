''' <summary>
''' OpenForm loads an L-shaped plan centreline, an edge line, a profile whose middle vertex starts
''' an arc and a ground line, then shows the form with CheckBox1 ticked and a spacing of 10. The
''' export test runs twice, from station 0 and from 1000, answering the picks through Console.In.
''' For each run it rebuilds the expected table: a station every 10 along the plan, a direction of 0
''' or 1.571 and an edge value of 5000 or 10000, with elevations and ground values that change only
''' over the last five stations. The other two tests expect the licence warning from Button1_Click
''' and a spacing-range warning that leaves the form open.
''' </summary>
Public Class PlanProfileFormTests

    Private Function OpenForm() As PlanProfileForm
        OpenDrawing("pmzd",
            "LWPOLYLINE|8|plan|90|3|10|0|20|0|10|60|20|0|10|60|20|40",
            "LWPOLYLINE|8|edge|90|3|10|0|20|-5|10|70|20|-5|10|70|20|40",
            "LWPOLYLINE|8|profile|90|3|10|1000|20|500|10|1050|20|500|42|-0.41421356237|10|1100|20|500",
            "LWPOLYLINE|8|ground|90|2|10|1000|20|490|10|1100|20|490")
        Dim form As New PlanProfileForm()
        form.Show()
        form.CheckBox1.Checked = True
        form.ComboBox1.Text = "10"
        Return form
    End Function

    <Fact>
    Public Sub PmzdWritesStationsWithOffsets()
        For Each start As Integer In {0, 1000}
            Dim form As PlanProfileForm = OpenForm()
            form.ComboBox3.SelectedIndex = 1
            form.ComboBox4.SelectedIndex = 1
            ' The second run seeds only the centreline's ends, not its nodes, and is given a split
            ' station before the road's start.
            If start > 0 Then
                form.CheckBox3.Checked = False
                form.TextBox1.Text = start
                form.CheckBox2.Checked = True
                form.TextBox5.Text = "500"
            End If
            Picks("30,0", "0,0", "30,-5", "1070,511", "1050,490")
            Dim shown = Dialogs(Sub() Run(form, "Export"))
            form.Close()
            Assert.Equal({"说明|已保存到桌面:  平面纵断 pmzd.txt"}, shown)
            Dim rows As New List(Of String) From {"桩号	x	y	z	前进方向	edge	ground"}
            For s As Integer = 0 To 100 Step 10
                Dim xy As String = If(s <= 60, s & ".000	0.000", "60.000	" & (s - 60) & ".000")
                Dim z As String = {"7.400", "8.102", "8.400", "8.400", "8.102", "7.400"}(Math.Max(0, s \ 10 - 5))
                Dim profile As String = {"1000", "1702", "2000", "2000", "1702", ""}(Math.Max(0, s \ 10 - 5))
                rows.Add(s + start & ".000	" & xy & "	" & z & "	" & If(s < 60, "0.000	5000", "1.571	10000") & "	" & profile)
            Next
            Assert.Equal(rows, ReadDesktop("平面纵断 pmzd.txt"))
        Next
    End Sub

    <Fact>
    Public Sub PmzdStopsAtLicenceCheck()
        Dim form As PlanProfileForm = OpenForm()
        Dim shown = Dialogs(Sub() Run(form, "Button1_Click"))
        form.Close()
        Assert.Equal({"警告|未连接USB加密锁，购买软件请联系QQ客服：10000000"}, shown)
        Assert.Empty(Directory.GetFiles(Desktop))
    End Sub

    <Fact>
    Public Sub PmzdRefusesSpacingOutsideRange()
        Dim form As PlanProfileForm = OpenForm()
        form.ComboBox1.Text = "0.0005"
        Dim shown = Dialogs(Sub() Run(form, "Export"))
        Assert.True(form.Visible)
        form.Close()
        Assert.Equal({"警告|等分间距应取 0.001m-100m 之间！"}, shown)
    End Sub

End Class
