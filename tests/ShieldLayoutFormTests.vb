''' <summary>
''' Layout loads a straight plan 20 long and a profile that rises 0.6 up to a given end x, picks
''' points and runs Button1_Click, then reports whether the form is still visible. With a 30-long
''' profile, the desktop file must have 10 or 11 rows, with one LINE per row in the same order. Each
''' ring is 2 long, starts where the previous ring ended and ends at the x and z of columns 4 and 6,
''' with z offset by 7.4. A profile shorter than the plan gives a warning, keeps the form open and
''' leaves no lines or file.
''' </summary>
Public Class ShieldLayoutFormTests

    ''' <summary>Runs the layout; returns whether the dialog is shown again afterwards.</summary>
    Private Function Layout(profileEndX As String, ByRef shown As List(Of String)) As Boolean
        OpenDrawing("shield",
            "LWPOLYLINE|8|plan|90|2|10|0|20|0|10|20|20|0",
            "LWPOLYLINE|8|profile|90|2|10|0|20|100|10|" & profileEndX & "|20|100.6")
        Dim form As New ShieldLayoutForm()
        form.Show()
        Picks("10,0", "0,0", "10,100.2")
        shown = Dialogs(Sub() Run(form, "Button1_Click"))
        Layout = form.Visible
        form.Close()
    End Function

    <Fact>
    Public Sub ShieldLayoutDrawsAndWritesEachRing()
        Dim shown As List(Of String) = Nothing
        Layout("30", shown)
        Assert.Equal({"说明|已保存到桌面:  盾构排版结果 shield.txt"}, shown)
        Dim rows As String() = ReadDesktop("盾构排版结果 shield.txt")
        Dim rings As List(Of Entity) = Entities("LINE")
        Assert.InRange(rows.Length, 10, 11)
        Assert.Equal(rows.Length, rings.Count)
        Assert.StartsWith("0	0	7.4	", rows(0))
        Assert.EndsWith("	0°0′0″", rows(0))
        For i As Integer = 0 To rows.Length - 1
            Dim f As Double() = Array.ConvertAll(rows(i).Split(vbTab).Take(6).ToArray(), Function(s) Val(s))
            Dim ring As Line = rings(i)
            Assert.Equal(2, ring.Length, 6)
            Assert.Equal(f(3), Math.Round(ring.EndPoint.X, 4))
            Assert.Equal(f(5) - 7.4, ring.EndPoint.Z, 4)
            ' Each ring starts where the last ended and stays on the tunnel axis (z = x * 0.002).
            If i > 0 Then Assert.Equal(CType(rings(i - 1), Line).EndPoint, ring.StartPoint)
            Assert.InRange(Math.Abs(ring.EndPoint.Y) + Math.Abs(ring.EndPoint.Z - ring.EndPoint.X * 0.002), 0, 0.02)
        Next
    End Sub

    <Fact>
    Public Sub ShieldLayoutRefusesShortProfile()
        Dim shown As List(Of String) = Nothing
        Assert.True(Layout("15", shown))
        Assert.Equal({"|纵断线范围比平面线短!"}, shown)
        Assert.Empty(Entities("LINE"))
        Assert.Empty(Directory.GetFiles(Desktop))
    End Sub

End Class
