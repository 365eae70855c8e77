Imports Microsoft.Win32

Public Class Frm注册

    ''' <summary>
    ''' Stores the code as the Identifier that CheckReg compares at the next start.
    ''' </summary>
    Private Sub But注册_Click(ByVal sender As Object, ByVal e As EventArgs) Handles But注册.Click
        Dim RegKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Dranezo\ETXXLY")
        RegKey.SetValue("Identifier", TXTCode.Text.Trim)
        RegKey.Close()
        MessageBox.Show("注册码已保存，重新启动程序后生效。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub But关闭_Click(ByVal sender As Object, ByVal e As EventArgs) Handles But关闭.Click
        Me.Close()
    End Sub
End Class
