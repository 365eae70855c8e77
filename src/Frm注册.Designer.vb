Partial Class Frm注册
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents 注册Lab As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXTCode As System.Windows.Forms.TextBox
    Friend WithEvents But注册 As System.Windows.Forms.Button
    Friend WithEvents But关闭 As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label1.Text = "注册状态："
        Me.Label1.SetBounds(12, 15, 80, 20)
        Me.注册Lab = New System.Windows.Forms.Label()
        Me.注册Lab.Text = "未注册"
        Me.注册Lab.SetBounds(95, 15, 220, 20)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label2.Text = "请输入您获得的注册码："
        Me.Label2.SetBounds(12, 45, 300, 20)
        Me.TXTCode = New System.Windows.Forms.TextBox()
        Me.TXTCode.SetBounds(12, 68, 360, 22)
        Me.But注册 = New System.Windows.Forms.Button()
        Me.But注册.Text = "注册"
        Me.But注册.SetBounds(216, 105, 75, 25)
        Me.But关闭 = New System.Windows.Forms.Button()
        Me.But关闭.Text = "关闭"
        Me.But关闭.SetBounds(297, 105, 75, 25)
        Me.SuspendLayout()
        Me.ClientSize = New System.Drawing.Size(384, 142)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.注册Lab, Me.Label2, Me.TXTCode, Me.But注册, Me.But关闭})
        Me.AcceptButton = Me.But注册
        Me.CancelButton = Me.But关闭
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "注册"
        Me.ResumeLayout(False)
    End Sub
End Class
