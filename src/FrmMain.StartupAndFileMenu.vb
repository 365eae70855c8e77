' Runs the main window's startup and file-menu commands. On load, a record in TabUser decides
' whether the login dialog is shown, the Common and Common\SDK folders are prepared, and CheckReg
' sets myRegLab, which decides whether the registration menus are hidden or RW runs. Next the
' resource tree is filled on a background OpenBrower thread and Main.dll is passed through JM into
' the first Flash player. The text boxes TXTFilePath and TXTFilePathTemp are the shared state: a
' path is placed in TXTFilePath before JM or RW is called, and the player is given TXTFilePathTemp
' afterwards. Toolbar buttons and the context-menu items mostly forward to the main menu handlers
' through PerformClick.
Imports System.Data.OleDb
Imports System.IO
Imports System.Data
Imports System.Threading
Imports Microsoft.Win32
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reports its result only through myRegLab.Text, which is set to "Yes" or "No". It builds a
    ''' string from processor and board or BIOS registry values, puts "E" in front, runs two
    ''' character-rewriting passes, and compares "ETXXLY-" plus the result with the Identifier value
    ''' stored under the current user.
    ''' </summary>
    Sub CheckReg()
        Dim cpuname As String = ""
        Dim cpuserial As String
        Dim RegKey As RegistryKey
        Try
            ' If this key is missing, the Close call below fails on Nothing and the catch applies,
            ' so both paths leave "ETXXLY".
            RegKey = Registry.LocalMachine.OpenSubKey("HARDWARE\DESCRIPTION\System\CentralProcessor\0")
            If RegKey Is Nothing Then
                cpuname = "ETXXLY"
            Else
                ' Takes the last seven characters of the name and keeps the first four of them.
                ' For example, "ABCDEFGHIJ" gives "DEFGHIJ", then "DEFG".
                cpuname = cpuname & Strings.Left(Strings.Right(RegKey.GetValue("ProcessorNameString"), 7), 4)
            End If
            RegKey.Close()
        Catch ex As Exception
            cpuname = "ETXXLY"
        End Try

        Try
            ' BaseBoardProduct from the BIOS key is preferred. Without that key, SystemBiosDate
            ' from the parent key is used. Either value is put before the processor part, and a
            ' failure puts "ETXXLY" there instead.
            RegKey = Registry.LocalMachine.OpenSubKey("HARDWARE\DESCRIPTION\System\BIOS")

            If RegKey Is Nothing Then
                RegKey = Registry.LocalMachine.OpenSubKey("HARDWARE\DESCRIPTION\System")
                cpuname = RegKey.GetValue("SystemBiosDate") & cpuname
            Else
                cpuname = RegKey.GetValue("BaseBoardProduct") & cpuname
            End If
            RegKey.Close()
        Catch ex As Exception
            cpuname = "ETXXLY" & cpuname
        End Try
        ' Covers the case where both lookups gave nothing usable. A fixed fallback string is then
        ' used so that the passes below always have input.
        If cpuname = "" Or cpuname = "ETXXLY" Then
            cpuname = "E9816881982"
        End If
        cpuname = "E" + cpuname
        Dim cpunamelong As Integer = Len(cpuname)
        ' Parsing the length's own text gives back the same number, so cpulong equals the length
        ' of cpuname.
        Dim cpulong As Integer = Integer.Parse(cpunamelong.ToString())
        Dim cpulist(2) As String
        ' This stores the text of a Boolean comparison. The loop overwrites it before it is read,
        ' and cpulist(1) starts as Nothing, so += builds the string from empty.
        cpulist(0) = (cpulist(1) = "")
        Dim ww As Integer

        ' First pass. Strings.Right(Strings.Left(s, ww), 1) is the character at 1-based position
        ' ww. Digits are swapped for other digits, the listed symbols and date characters become
        ' fixed letters or "9", and any other character is kept and followed by its position. For
        ' example, "E3A" becomes "E1" + "9" + "A3" = "E19A3".
        For ww = 1 To cpulong Step 1
            cpulist(0) = Strings.Right(Strings.Left(cpuname, ww), 1)
            Select Case cpulist(0)
                Case ""
                    cpulist(1) += "A"
                Case " "
                    cpulist(1) += "B"
                Case "*"
                    cpulist(1) += "C"
                Case "."
                    cpulist(1) += "D"
                Case "#"
                    cpulist(1) += "E"
                Case "/"
                    cpulist(1) += "9"
                Case "\"
                    cpulist(1) += "G"
                Case "-"
                    cpulist(1) += "H"
                Case "&"
                    cpulist(1) += "J"
                Case "年"
                    cpulist(1) += "9"
                Case "月"
                    cpulist(1) += "9"
                Case "日"
                    cpulist(1) += "9"
                Case "0"
                    cpulist(1) += "6"
                Case "1"
                    cpulist(1) += "7"
                Case "2"
                    cpulist(1) += "5"
                Case "3"
                    cpulist(1) += "9"
                Case "4"
                    cpulist(1) += "1"
                Case "5"
                    cpulist(1) += "4"
                Case "6"
                    cpulist(1) += "0"
                Case "7"
                    cpulist(1) += "8"
                Case "8"
                    cpulist(1) += "2"
                Case "9"
                    cpulist(1) += "3"
                Case Else
                    cpulist(1) += cpulist(0) & ww.ToString
            End Select
        Next ww
        ' The output of the first pass becomes the input of the second pass. cpulist(1) is reused
        ' to hold the current character and cpulist(2) collects the result.
        cpuname = cpulist(1)
        cpulist(0) = (cpulist(1) = "")
        cpulist(2) = ""
        cpunamelong = Len(cpuname)
        cpulong = Integer.Parse(cpunamelong.ToString())
        ' Second pass. Some characters append, some prepend, and "D" and "E" wrap the text built
        ' so far, so the result depends on position. Tracing "E19A3": E gives "D1W", 1 gives
        ' "D1W2", 9 gives "8D1W2", A gives "8D1W2A", 3 gives "8D1W2A9".
        For ww = 1 To cpulong Step 1
            cpulist(1) = Strings.Right(Strings.Left(cpuname, ww), 1)
            Select Case cpulist(1)
                Case "1"
                    cpulist(2) += ww.ToString
                Case "2"
                    cpulist(2) += ww.ToString
                Case "3"
                    cpulist(2) += "9"
                Case "4"
                    cpulist(2) += "1"
                Case "5"
                    cpulist(2) += "2"
                Case "6"
                    cpulist(2) = "5G" & cpulist(2)
                Case "7"
                    cpulist(2) = "3" & cpulist(2)
                Case "8"
                    cpulist(2) = "H9" & cpulist(2)
                Case "9"
                    cpulist(2) = "8" & cpulist(2)
                Case "0"
                    cpulist(2) = "2P" & cpulist(2)
                Case "D"
                    cpulist(2) = ww.ToString & "M" & cpulist(2) & "G"
                Case "E"
                    cpulist(2) = "D" & cpulist(2) & ww.ToString & "W"
                Case Else
                    cpulist(2) += cpulist(1)
            End Select
        Next ww
        cpuname = "ETXXLY-" + cpulist(2)
        Try
            ' If the key or its Identifier value is missing, the read throws. The catch then
            ' creates the key with an empty Identifier, so the comparison below gives "No".
            RegKey = Registry.CurrentUser.OpenSubKey("Software\Dranezo\ETXXLY")
            cpulist(2) = RegKey.GetValue("Identifier").ToString
            RegKey.Close()
        Catch ex As Exception
            RegKey = Registry.CurrentUser.CreateSubKey("Software\Dranezo\ETXXLY")
            RegKey = Registry.CurrentUser.OpenSubKey("Software\Dranezo\ETXXLY", True)
            RegKey.SetValue("User", "所有用户")
            RegKey.SetValue("Identifier", "")
            RegKey.Close()
            cpulist(2) = ""
        End Try
        ' Only an exact, case-sensitive match of the stored identifier marks the copy as
        ' registered.
        If cpulist(2) = cpuname Then
            myRegLab.Text = "Yes"
        Else
            myRegLab.Text = "No"
        End If
    End Sub



    ''' <summary>
    ''' The login dialog is skipped only when the super-administrator row has a value in column 2,
    ''' today's weekday matches one of columns 5 to 11, and the current time falls inside the window
    ''' in columns 12 and 13. Any other outcome, or any exception such as a missing row, shows
    ''' FrmLogin.
    ''' </summary>
    Private Sub FrmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            Dim sqlstrs As String
            sqlstrs = "Select * From  TabUser  Where (User ='超级管理员')"
            If Conn.State = ConnectionState.Closed Then Conn.Open()
            Dim CMd As New Data.OleDb.OleDbCommand(sqlstrs, Conn)
            Dim DataR As Data.OleDb.OleDbDataReader
            DataR = CMd.ExecuteReader
            DataR.Read()
            CMd.Dispose()
            ' An empty column 2 skips all the weekday and time checks, and no login is shown.
            If DataR.Item(2).ToString = "" Then
                DataR.Close()
                Conn.Close()
            Else
                Dim times(2) As DateTime
                ' All three times are formatted to "HH:mm" and read back with the same date part,
                ' so only hours and minutes are compared and seconds are dropped.
                times(0) = Format(CDate(Now.TimeOfDay.ToString), "HH:mm")
                times(1) = Format(CDate(DataR.Item(12).ToString), "HH:mm")
                times(2) = Format(CDate(DataR.Item(13).ToString), "HH:mm")
                ' Now.DayOfWeek counts from 0 for Sunday to 6 for Saturday, so the stored day
                ' columns must use the same numbering to match.
                If DataR.Item(5) = Now.DayOfWeek Or DataR.Item(6) = Now.DayOfWeek Or DataR.Item(7) = Now.DayOfWeek Or DataR.Item(8) = Now.DayOfWeek Or DataR.Item(9) = Now.DayOfWeek Or DataR.Item(10) = Now.DayOfWeek Or DataR.Item(11) = Now.DayOfWeek Then
                    ' Both comparisons are strict. With a window of 08:00 to 17:00, the dialog
                    ' appears at 08:00 and at 17:00, and it is skipped at 08:01.
                    If times(0) > times(1) And times(0) < times(2) Then
                        DataR.Close()
                        Conn.Close()
                    Else
                        DataR.Close()
                        Conn.Close()
                        FrmLogin.ShowDialog()
                    End If

                Else
                    DataR.Close()
                    Conn.Close()
                    FrmLogin.ShowDialog()
                End If

            End If
        Catch
            If Conn.State = ConnectionState.Open Then Conn.Close()
            FrmLogin.ShowDialog()
        End Try
        TiShi = 1
        TXTFileName.Text = ""
        TXTFilePath.Text = ""
        TXTFilePathTemp.Text = ""
        ' Common and Common\SDK are created if they are missing. When SDK already exists, the four
        ' listed DLL files in it are deleted if present.
        Dim dir1 As String = Application.StartupPath + "\Common"
        Dim dinfo As New DirectoryInfo(dir1)
        If Not (dinfo.Exists) Then
            dinfo.Create()
        End If
        dir1 = Application.StartupPath + "\Common\SDK"
        dinfo = New DirectoryInfo(dir1)
        If Not (dinfo.Exists) Then
            dinfo.Create()
        Else
            dir1 = Application.StartupPath + "\Common\SDK\EtxxlyTea.dll"
            Dim sdinfo As New FileInfo(dir1)
            If sdinfo.Exists Then Kill(dir1)
            dir1 = Application.StartupPath + "\Common\SDK\EtxxlyTeb.dll"
            sdinfo = New FileInfo(dir1)
            If sdinfo.Exists Then Kill(dir1)
            dir1 = Application.StartupPath + "\Common\SDK\EtxxlyTec.dll"
            sdinfo = New FileInfo(dir1)
            If sdinfo.Exists Then Kill(dir1)
            dir1 = Application.StartupPath + "\Common\SDK\EtxxlyTee.dll"
            sdinfo = New FileInfo(dir1)
            If sdinfo.Exists Then Kill(dir1)
        End If
        ' CheckReg must run before this test because it sets myRegLab.
        CheckReg()
        If myRegLab.Text = "Yes" Then
            Menu注册.Visible = False
            MenuC注册.Visible = False
        Else
            Try
                ' An unregistered copy needs AxInterServeret.dll. Without it, or if RW throws, a
                ' message is shown and End stops the application.
                dir1 = Application.StartupPath + "\AxInterServeret.dll"
                Dim sdinfo As New FileInfo(dir1)
                If Not (sdinfo.Exists) Then
                    MessageBox.Show(" 加载文件错误!请正确安装《儿童学习乐园》。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End
                Else
                    TXTFilePath.Text = dir1
                    RW()
                End If
            Catch ex As Exception
                MessageBox.Show(" 加载文件错误!请正确安装《儿童学习乐园》。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End Try
        End If


        ' The tree is filled on a separate thread that is never joined, so loading continues while
        ' it runs.
        Dim thrOpenBrower As New System.Threading.Thread(AddressOf OpenBrower)
        thrOpenBrower.Start()
        StatusBar1.Panels.Item(1).Text = "提示：点击左侧资源列表则可播放 *** 出现停滞时，请点击菜单栏播放按钮"

        Try
            ' JM is given Main.dll through TXTFilePath, and the first player then loads whatever
            ' path is in TXTFilePathTemp. A failure here is ignored, the player stays idle, and
            ' loading goes on.
            TXTFilePath.Text = Application.StartupPath + "\Main.dll"
            JM()
            AxShockwaveFlash1.Update()
            AxShockwaveFlash1.Loop = False
            AxShockwaveFlash1.BGColor = 0
            AxShockwaveFlash1.Movie = TXTFilePathTemp.Text
            AxShockwaveFlash1.Play()
            AxShockwaveFlash2.Visible = False

        Catch ex As Exception

        End Try
        ' The path fields are cleared before PlayList so that no startup path is left selected.
        TXTFileName.Text = ""
        TXTFilePath.Text = ""
        PlayList()
        ' Full volume is 0xFFFF in both the low word (left) and the high word (right), so this
        ' sets both channels to maximum.
        waveOutSetVolume(-1, &HFFFFFFFF)
    End Sub

    ''' <summary>
    ''' End stops the whole process, including any OpenBrower thread still running, as soon as the
    ''' form starts closing.
    ''' </summary>
    Private Sub FrmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        End
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        ' Handles toolbar clicks by button position. Indexes 3, 7, 13 and 18 do nothing, 8 and 9
        ' act on whichever player is visible, and 20 ends the program.
        Select Case ToolBar1.Buttons.IndexOf(e.Button)
            Case 0
                Menu打开.PerformClick()
            Case 1
                Menu添加.PerformClick()
            Case 2
                Menu删除.PerformClick()
            Case 3
            Case 4
                Menu列表.PerformClick()
            Case 5
                Menu全屏.PerformClick()
            Case 6
                Menu截屏.PerformClick()
            Case 7
            Case 8
                If AxShockwaveFlash1.Visible = True Then
                    AxShockwaveFlash1.Play()
                Else
                    AxShockwaveFlash2.Play()
                End If
            Case 9
                If AxShockwaveFlash1.Visible = True Then
                    AxShockwaveFlash1.Stop()
                Else
                    AxShockwaveFlash2.Stop()
                End If
            Case 10
                Menu停止.PerformClick()
            Case 11
                Menu后退.PerformClick()
            Case 12
                Menu前进.PerformClick()
            Case 13
            Case 14
                MenuVB.PerformClick()
            Case 15
                MenuVA.PerformClick()
            Case 16
                Menu显示A.PerformClick()
            Case 17
                Menu显示B.PerformClick()
            Case 18
            Case 19
                Timer1.Enabled = False
                ' Button 19 returns to the start screen. It stops the timer, shows only the first
                ' player, loads EtxxlyTea.dll into the hidden second player, and plays Main.dll
                ' through JM again, as at load time.
                ProgressBar1.Value = 0
                AxShockwaveFlash1.Visible = True
                AxShockwaveFlash2.Visible = False
                AxShockwaveFlash2.Movie = Application.StartupPath + "\EtxxlyTea.dll"
                TXTFilePath.Text = Application.StartupPath + "\Main.dll"
                JM()
                AxShockwaveFlash1.Update()
                AxShockwaveFlash1.BGColor = 0
                AxShockwaveFlash1.Movie = TXTFilePathTemp.Text
                StatusBar1.Panels.Item(1).Text = "提示：点击左侧资源列表则可播放 *** 出现停滞时，请点击菜单栏播放按钮"
                AxShockwaveFlash1.Play()

            Case 20
                End
        End Select
    End Sub

    ''' <summary>
    ''' Loads the chosen file straight into the first player without calling JM.
    ''' </summary>
    Private Sub Menu打开_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Menu打开.Click
        OpenFileDialog1.Title = "打开Flash文件"
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            TXTFilePath.Text = OpenFileDialog1.FileName
            AxShockwaveFlash1.Update()
            AxShockwaveFlash1.BGColor = 0
            AxShockwaveFlash1.Movie = OpenFileDialog1.FileName
            StatusBar1.Panels.Item(1).Text = "正在播放：" + Path.GetFileName(OpenFileDialog1.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Copies the chosen file into the 自定义 folder, creating the folder if needed. An existing file
    ''' with the same name is replaced only after confirmation, and a No answer changes nothing. The
    ''' tree is rebuilt by clearing it and starting OpenBrower again.
    ''' </summary>
    Private Sub Menu添加_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Menu添加.Click
        Dim dir1(3) As String
        OpenFileDialog1.Title = "添加Flash文件"
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            dir1(0) = Application.StartupPath + "\儿童学习乐园\自定义"
            Dim dinfo As New DirectoryInfo(dir1(0))
            If Not (dinfo.Exists) Then
                dinfo.Create()
            End If
            dir1(1) = OpenFileDialog1.FileName
            dir1(2) = Path.GetFileName(OpenFileDialog1.FileName)
            dir1(3) = Application.StartupPath + "\儿童学习乐园\自定义\" + dir1(2)
            Dim f As New FileInfo(dir1(3))
            If f.Exists Then
                If MsgBox(dir1(2) + " 文件已存在,是否要替换已有文件?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1 + MsgBoxStyle.Question, "确认") = MsgBoxResult.Yes Then
                    ' Comparing full paths skips the copy when the chosen file already is the
                    ' target file.
                    If Path.GetFullPath(dir1(1)) <> Path.GetFullPath(dir1(3)) Then FileCopy(dir1(1), dir1(3))
                    TXTFileName.Text = ""
                    TXTFilePath.Text = ""
                    TreeView1.Nodes.Clear()
                    Dim thrOpenBrower As New System.Threading.Thread(AddressOf OpenBrower)
                    thrOpenBrower.Start()
                    MessageBox.Show(dir1(2) + " 文件成功添加到 [自定义] 目录!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                FileCopy(dir1(1), dir1(3))
                TXTFileName.Text = ""
                TXTFilePath.Text = ""
                TreeView1.Nodes.Clear()
                Dim thrOpenBrower As New System.Threading.Thread(AddressOf OpenBrower)
                thrOpenBrower.Start()
                MessageBox.Show(dir1(2) + " 文件成功添加到 [自定义] 目录!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    Private Sub Menu删除_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Menu删除.Click

        Try
            ' Deletion is allowed only for files listed under \自定义\ whose path lies inside the 自定义
            ' folder.
            If TXTFileName2.Text = "\自定义\" And TXTFilePath.Text.StartsWith(Application.StartupPath + "\儿童学习乐园\自定义\") Then

                If MsgBox("确实要删除 " + TXTFileName.Text + " 文件吗？", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1 + MsgBoxStyle.Question, "确认") = MsgBoxResult.Yes Then
                    ' If Kill throws, the catch below reports it and leaves the fields and list as they were.
                    Kill(TXTFilePath.Text)
                    ' After the file is deleted, the selection is cleared and the delete commands
                    ' are disabled until another file is chosen.
                    TXTFileName.Text = ""
                    TXTFilePath.Text = ""

                    '删除当前列表
                    Menu删除.Enabled = False
                    MenuC删除.Enabled = False
                    TBut删除.Enabled = False
                    ' The tree is rebuilt on a new OpenBrower thread, and the player switches to
                    ' AxInterFlash.dll.
                    Me.TreeView1.Nodes.Clear()
                    Dim thrOpenBrower As New System.Threading.Thread(AddressOf OpenBrower)
                    thrOpenBrower.Start()
                    AxShockwaveFlash1.Update()
                    AxShockwaveFlash1.BGColor = 0
                    AxShockwaveFlash1.Movie = Application.StartupPath + "\AxInterFlash.dll"
                    StatusBar1.Panels.Item(1).Text = "提示：点击左侧资源列表则可播放 *** 出现停滞时，请点击菜单栏播放按钮"
                    AxShockwaveFlash1.Play()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Menu退出_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Menu退出.Click
        End
    End Sub

    ''' <summary>
    ''' Shows or hides all top-level menus. MenuC菜单.Checked is the only state read, and MenuM菜单 is
    ''' kept in step with it.
    ''' </summary>
    Private Sub Menu菜单_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Menu菜单.Click
        If MenuC菜单.Checked = False Then
            MenuC菜单.Checked = True
            MenuM菜单.Checked = True
            Menu文件.Visible = True
            Menu视图.Visible = True
            Menu播放.Visible = True
            Menu设置.Visible = True
            Menu帮助.Visible = True
        Else
            MenuC菜单.Checked = False
            MenuM菜单.Checked = False
            Menu文件.Visible = False
            Menu视图.Visible = False
            Menu播放.Visible = False
            Menu设置.Visible = False
            Menu帮助.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Both check items forward here, so all three menu entries share one toggle state.
    ''' </summary>
    Private Sub MenuC菜单_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuC菜单.Click
        Menu菜单.PerformClick()
    End Sub
    Private Sub MenuM菜单_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuM菜单.Click
        Menu菜单.PerformClick()
    End Sub
    ''' <summary>
    ''' Shows or hides the toolbar. Menu工具 forwards here, so the two check marks stay in step.
    ''' </summary>
    Private Sub MenuC工具_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuC工具.Click
        If MenuC工具.Checked = False Then
            ToolBar1.Visible = True
            Menu工具.Checked = True
            MenuC工具.Checked = True
        Else
            ToolBar1.Visible = False
            Menu工具.Checked = False
            MenuC工具.Checked = False
        End If
    End Sub
    Private Sub Menu工具_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Menu工具.Click
        MenuC工具.PerformClick()
    End Sub
    ''' <summary>
    ''' Forwards to the MenuC状态 handler, in the same way Menu工具 forwards to MenuC工具.
    ''' </summary>
    Private Sub Menu状态_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Menu状态.Click
        MenuC状态.PerformClick()
    End Sub
End Class
