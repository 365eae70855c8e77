''' <summary>
''' Edits the super administrator's row of TabUser. Each time the form is shown, it loads the
''' password, allowed days and times through ReadSuperAdmin. Save writes them back with one UPDATE
''' keyed on the same user name. Both paths use the shared Conn and close it afterwards.
''' </summary>
Public Class FrmParents

    ' Columns of TabUser as FrmMain_Load reads them: 2 the password, 5 to 11 the allowed days
    ' (column 5 + d holds d when DayOfWeek d is allowed, 7 when not), 12 and 13 the times.
    Private Sub FrmParents_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        ' Hiding the form also raises this event, and the early return skips any reload then. So
        ' only showing the form reloads the row, and each showing discards unsaved edits.
        If Not Me.Visible Then Return
        Dim DataR As Data.OleDb.OleDbDataReader = ReadSuperAdmin()
        TXTPassword.Text = DataR.Item(2).ToString
        For i As Integer = 0 To 6
            ChkDays(i).Checked = (DataR.Item(5 + i).ToString = i.ToString)
        Next
        ' Keeps only the time of day of the stored value and puts it on today's date, so a stored
        ' 08:30 becomes today at 08:30.
        DTPStart.Value = Today + CDate(DataR.Item(12).ToString).TimeOfDay
        DTPEnd.Value = Today + CDate(DataR.Item(13).ToString).TimeOfDay
        DataR.Close()
        Conn.Close()
    End Sub

    Private Sub ButSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButSave.Click
        Dim CMd As New Data.OleDb.OleDbCommand("Update TabUser Set [Password] = ?, Day0 = ?, Day1 = ?, Day2 = ?, Day3 = ?, Day4 = ?, Day5 = ?, Day6 = ?, StartTime = ?, EndTime = ? Where (User = ?)", Conn)
        ' OleDb binds ? by position, so the parameters must be added in the order the statement
        ' names them.
        CMd.Parameters.AddWithValue("Password", TXTPassword.Text)
        For i As Integer = 0 To 6
            CMd.Parameters.AddWithValue("Day" & i, If(ChkDays(i).Checked, i, 7))
        Next
        CMd.Parameters.AddWithValue("StartTime", DTPStart.Value.ToString("HH:mm"))
        CMd.Parameters.AddWithValue("EndTime", DTPEnd.Value.ToString("HH:mm"))
        CMd.Parameters.AddWithValue("User", "超级管理员")
        If Conn.State = ConnectionState.Closed Then Conn.Open()
        CMd.ExecuteNonQuery()
        CMd.Dispose()
        Conn.Close()
        Me.Close()
    End Sub

    Private Sub ButCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButCancel.Click
        Me.Close()
    End Sub
End Class
