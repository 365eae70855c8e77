''' <summary>
''' Tests the parents' controls. These are the password login, the settings form opened from the
''' main and tray menus, and the start-up check in FrmMain_Load that decides whether the login
''' appears. The login and the start-up check read the parents' row in Common\TabUser.txt. SetRow
''' writes that row directly, and the settings form's save button writes it from the form.
''' StartAsksForLogin runs Load on a separate, unshown FrmMain and reports whether the login window
''' titled 家长登录 opened. Some checks compare the current day of week and minute, so they rely on Now
''' staying stable while they run.
''' </summary>
Public Class ParentsTests
    Inherits ProgramTest

    Private Shared Sub EnterPassword(w As Form)
        Dim login As FrmLogin = CType(w, FrmLogin)
        ' "abc" is the password both SetRow and the settings test store for the parents.
        login.TXTPassword.Text = "abc"
        login.ButOK.PerformClick()
    End Sub

    ' Runs FrmMain_Load up to the registration check: with TXTFileName gone, it stops with a
    ' NullReferenceException right after the time limit, before the licence check and its End.
    Private Shared Function StartAsksForLogin() As Boolean
        Using f As New FrmMain()
            ' Reading Handle creates the window without showing it, so Load runs only when it is
            ' called below.
            Dim handle As IntPtr = f.Handle
            f.TXTFileName = Nothing
            ' If a login window opens, EnterPassword answers it with the right password. The
            ' thrown NullReferenceException is asserted, so it does not fail the test.
            Dim seen = Answering(Sub() Assert.Throws(Of NullReferenceException)(Sub() CallPrivate(f, "FrmMain_Load", f, EventArgs.Empty)), AddressOf EnterPassword)
            Return seen.Contains("家长登录")
        End Using
    End Function

    ' Writes the super administrator's row: columns 5 to 11 hold 7 (no day) but for todayColumn.
    Private Shared Sub SetRow(todayColumn As Integer, start As String, [end] As String)
        Dim file As String = Root & "\Common\TabUser.txt"
        ' Seven day columns are filled with 7, a value no DayOfWeek takes, so no day matches.
        Dim days As String() = Enumerable.Repeat("7", 7).ToArray()
        ' A column from 5 to 11 receives today's DayOfWeek number (Sunday 0 to Saturday 6), and 0
        ' leaves every day column at 7. For example, SetRow(8, ...) on a Wednesday puts "3" in the
        ' fourth day column.
        If todayColumn >= 5 Then days(todayColumn - 5) = CInt(Now.DayOfWeek).ToString
        ' The row's columns are: 0 empty, 1 the account name, 2 the password, 3 and 4 empty, 5 to
        ' 11 the days, 12 the start time and 13 the end time.
        Dim row As String = String.Join(vbTab, {"", "超级管理员", "abc", "", ""}.Concat(days).Concat({start, [end]}))
        ' The file's first line is kept, and everything after it is replaced by this single row.
        IO.File.WriteAllLines(file, {IO.File.ReadAllLines(file)(0), row})
    End Sub

    <Fact>
    Public Sub ParentsSettingsSavedFromTheMenuDecideWhetherTheStartAsksForTheLogin()
        Dim f As FrmMain = NewMain()
        Dim today As Integer = Now.DayOfWeek
        Dim shown As String = ""
        Answering(Sub() f.Menu家长.PerformClick(),
                  Sub(w)
                      Dim p As FrmParents = CType(w, FrmParents)
                      ' shown records the password box followed by the seven day boxes as 1 or 0,
                      ' indexed by DayOfWeek.
                      shown = p.TXTPassword.Text & String.Concat(p.ChkDays.Select(Function(c) If(c.Checked, 1, 0)))
                      p.TXTPassword.Text = "abc"
                      p.ChkDays(today).Checked = False
                      p.ButSave.PerformClick()
                  End Sub)
        ' The form first opens with an empty password and every day allowed.
        Assert.Equal("1111111", shown)
        ' With a password set and today unchecked, start-up is expected to ask for the login.
        Assert.True(StartAsksForLogin())

        Answering(Sub() f.MenuC家长.PerformClick(),
                  Sub(w)
                      Dim p As FrmParents = CType(w, FrmParents)
                      shown = p.TXTPassword.Text & String.Concat(p.ChkDays.Select(Function(c) If(c.Checked, 1, 0)))
                      p.TXTPassword.Text = ""
                      p.ButSave.PerformClick()
                  End Sub)
        ' For example, on a Tuesday (2) the form is expected to show "abc1101111": the saved
        ' password, and today's box as 0.
        Assert.Equal("abc" & "1111111".Remove(today, 1).Insert(today, "0"), shown)
        ' Clearing the password and saving again lets the program start without the login.
        Assert.False(StartAsksForLogin())
    End Sub

    <Fact>
    Public Sub LoginAcceptsOnlyTheParentsPassword()
        SetRow(0, "00:00", "00:00")
        Using login As New FrmLogin()
            Dim stayed As Boolean
            ' The first window is the login. The wrong password "abd" raises an error box, which
            ' Answering closes as the second window, before EnterPassword submits the right one.
            Dim seen = Answering(Sub() login.ShowDialog(),
                                 Sub(w)
                                     login.TXTPassword.Text = "abd"
                                     login.ButOK.PerformClick()
                                     stayed = login.Visible
                                     EnterPassword(w)
                                 End Sub)
            Assert.Equal({"家长登录", "密码错误，请重新输入！"}, seen)
            Assert.True(stayed)
            Assert.False(login.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub AnyDayColumnAllowsTodayAndTheStartAndEndTimesAreStrict()
        ' In the last five seconds of a minute the test waits into the next minute, so that minute
        ' stays current for all five start-ups.
        If Date.Now.Second > 55 Then Threading.Thread.Sleep(5000)
        Dim minute As String = Date.Now.ToString("HH:mm")
        SetRow(11, "00:00", "23:59")
        ' Column 11 holding today's number allows today, so no login is asked.
        Assert.False(StartAsksForLogin())
        SetRow(0, "00:00", "23:59")
        ' Without a matching day column, the login is required.
        Assert.True(StartAsksForLogin())
        SetRow(5, minute, "23:59")
        ' A start time equal to the current minute still requires the login, as does an end time
        ' equal to it below.
        Assert.True(StartAsksForLogin())
        SetRow(8, "00:00", minute)
        Assert.True(StartAsksForLogin())
        SetRow(11, "", "")
        ' Empty start and end times also lead to the login.
        Assert.True(StartAsksForLogin())
    End Sub
End Class
