Partial Class FrmParents
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXTPassword As System.Windows.Forms.TextBox
    Friend ChkDays As System.Windows.Forms.CheckBox()
    Friend WithEvents DTPStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTPEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents ButSave As System.Windows.Forms.Button
    Friend WithEvents ButCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label1.Text = "家长密码（留空则不限制使用时间）："
        Me.Label1.SetBounds(12, 15, 400, 20)
        Me.TXTPassword = New System.Windows.Forms.TextBox()
        Me.TXTPassword.SetBounds(12, 38, 200, 22)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label2.Text = "允许使用的日期："
        Me.Label2.SetBounds(12, 72, 400, 20)
        Dim dayNames As String() = {"星期日", "星期一", "星期二", "星期三", "星期四", "星期五", "星期六"}
        Me.ChkDays = New System.Windows.Forms.CheckBox(6) {}
        For i As Integer = 0 To 6
            Me.ChkDays(i) = New System.Windows.Forms.CheckBox()
            Me.ChkDays(i).Text = dayNames(i)
            Me.ChkDays(i).SetBounds(12 + (i Mod 4) * 100, 95 + (i \ 4) * 25, 95, 22)
        Next
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label3.Text = "开始时间："
        Me.Label3.SetBounds(12, 157, 80, 20)
        Me.DTPStart = New System.Windows.Forms.DateTimePicker()
        Me.DTPStart.SetBounds(95, 154, 90, 22)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label4.Text = "结束时间："
        Me.Label4.SetBounds(212, 157, 80, 20)
        Me.DTPEnd = New System.Windows.Forms.DateTimePicker()
        Me.DTPEnd.SetBounds(295, 154, 90, 22)
        For Each picker As System.Windows.Forms.DateTimePicker In New System.Windows.Forms.DateTimePicker() {Me.DTPStart, Me.DTPEnd}
            picker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
            picker.CustomFormat = "HH:mm"
            picker.ShowUpDown = True
        Next
        Me.ButSave = New System.Windows.Forms.Button()
        Me.ButSave.Text = "保存"
        Me.ButSave.SetBounds(229, 195, 75, 25)
        Me.ButCancel = New System.Windows.Forms.Button()
        Me.ButCancel.Text = "取消"
        Me.ButCancel.SetBounds(310, 195, 75, 25)
        Me.SuspendLayout()
        Me.ClientSize = New System.Drawing.Size(412, 232)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.TXTPassword, Me.Label2, Me.Label3, Me.DTPStart, Me.Label4, Me.DTPEnd, Me.ButSave, Me.ButCancel})
        Me.Controls.AddRange(Me.ChkDays)
        Me.AcceptButton = Me.ButSave
        Me.CancelButton = Me.ButCancel
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "家长设置"
        Me.ResumeLayout(False)
    End Sub
End Class
