''' <summary>
''' Shows the registration form and checks that it displays the machine ID from RegClass.FindID and
''' a no-USB-lock status. It then submits a space-padded code for the second registration kind,
''' which is refused with a warning, and checks that kind "2" and the trimmed code are still written
''' to the plug-in's registry key.
''' </summary>
Public Class FmRegTests

    <Fact>
    Public Sub BimregStoresCodeAndRefusesIt()
        Dim code As String = "991231ABCDEFGHIJKLMNOPQRSTUVWXY"
        Dim form As New FmReg()
        form.Show()
        Try
            Assert.Equal(RegClass.FindID(), form.TextBox1.Text)
            Assert.Equal("加密锁：未连接USB锁", form.Label3.Text)
            form.RadioButton2.Checked = True
            form.TextBox2.Text = " " & code & " "
            Dim shown = Dialogs(Sub() Run(form, "Button1_Click"))
            Assert.Equal({"警告|注册失败，请检查激活码或USB加密锁！"}, shown)
        Finally
            form.Close()
        End Try
        Dim regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\veltetec")
        Assert.Equal("2", regKey.GetValue("RegisterKind"))
        Assert.Equal(code, regKey.GetValue("RegistrationCode"))
    End Sub

End Class
