''' <summary>
''' OK compares the typed password with column 2 of the record from ReadSuperAdmin, and closes that
''' reader and the shared Conn before acting on the result. A match sets passed and closes the form,
''' while a mismatch clears and refocuses the box. Cancel, or any close while passed is False, ends
''' the process.
''' </summary>
Public Class FrmLogin

    Private passed As Boolean

    Private Sub ButOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButOK.Click
        Dim DataR As Data.OleDb.OleDbDataReader = ReadSuperAdmin()
        passed = (TXTPassword.Text = DataR.Item(2).ToString)
        DataR.Close()
        Conn.Close()
        If passed Then
            Me.Close()
        Else
            MessageBox.Show("密码错误，请重新输入！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TXTPassword.Text = ""
            TXTPassword.Focus()
        End If
    End Sub

    Private Sub ButCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The caller goes on after ShowDialog, so leaving without the password ends the program here.
    ''' </summary>
    Private Sub FrmLogin_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If Not passed Then End
    End Sub
End Class
