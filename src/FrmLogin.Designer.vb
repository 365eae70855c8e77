Partial Class FrmLogin
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXTPassword As System.Windows.Forms.TextBox
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents ButCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label1.Text = "现在不在允许使用的时间内，请输入家长密码："
        Me.Label1.SetBounds(12, 15, 300, 20)
        Me.TXTPassword = New System.Windows.Forms.TextBox()
        Me.TXTPassword.PasswordChar = "*"c
        Me.TXTPassword.SetBounds(12, 40, 300, 22)
        Me.ButOK = New System.Windows.Forms.Button()
        Me.ButOK.Text = "确定"
        Me.ButOK.SetBounds(156, 75, 75, 25)
        Me.ButCancel = New System.Windows.Forms.Button()
        Me.ButCancel.Text = "退出"
        Me.ButCancel.SetBounds(237, 75, 75, 25)
        Me.SuspendLayout()
        Me.ClientSize = New System.Drawing.Size(324, 112)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.TXTPassword, Me.ButOK, Me.ButCancel})
        Me.AcceptButton = Me.ButOK
        Me.CancelButton = Me.ButCancel
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "家长登录"
        Me.ResumeLayout(False)
    End Sub
End Class
