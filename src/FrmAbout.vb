Partial Class FrmAbout
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButOK As System.Windows.Forms.Button

    ''' <summary>
    ''' Controls are built in code, and the single OK button is both the accept and the cancel
    ''' button.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label1.Text = "儿童学习乐园" & vbCrLf & vbCrLf & "当前版本：2013 Build 04.2813" & vbCrLf & vbCrLf & "官网：http://dranezo.example/Etxxly/" & vbCrLf & "电邮：Dranezo@mail.example"
        Me.Label1.SetBounds(20, 20, 300, 110)
        Me.ButOK = New System.Windows.Forms.Button()
        Me.ButOK.Text = "确定"
        Me.ButOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButOK.SetBounds(245, 135, 75, 25)
        Me.SuspendLayout()
        Me.ClientSize = New System.Drawing.Size(340, 172)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.ButOK})
        Me.AcceptButton = Me.ButOK
        Me.CancelButton = Me.ButOK
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "关于 儿童学习乐园"
        Me.ResumeLayout(False)
    End Sub
End Class
