''' <summary>
''' Shows and stores registration settings in a registry key under the current user. Loading selects
''' a radio button from RegClass.findRegisterKind: "2" picks the second button and anything else
''' picks the first. It then fills in the ID, the saved registration code and the GetDogExpInfo
''' text. Button1 writes the kind, "1" or "2", and the trimmed code to that key, closes it, and then
''' reports the result of RegClass.registered. Button2 only opens another dialog.
''' </summary>
Public Class FmReg
    Private Sub FmReg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' findRegisterKind creates the key when it is missing, so it is read after that.
        If RegClass.findRegisterKind() = "2" Then
            RadioButton2.Checked = True
        Else
            RadioButton1.Checked = True
        End If
        TextBox1.Text = RegClass.FindID()
        TextBox2.Text = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\veltetec").GetValue("RegistrationCode", "")
        Label3.Text = "加密锁：" & RegClass.GetDogExpInfo()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\veltetec")
        regKey.SetValue("RegisterKind", If(RadioButton1.Checked, "1", "2"))
        regKey.SetValue("RegistrationCode", Trim(TextBox2.Text))
        regKey.Close()
        If RegClass.registered() Then
            MessageBox.Show("注册成功！", "说明")
        Else
            MessageBox.Show("注册失败，请检查激活码或USB加密锁！", "警告")
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim dlg As New QQGroup()
        dlg.ShowDialog()
    End Sub
End Class
