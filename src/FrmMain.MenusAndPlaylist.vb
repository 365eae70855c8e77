' Menu, context-menu and playlist handlers for the main window of a player that shows Flash
' content in one of two ShockwaveFlash controls, always acting on AxShockwaveFlash1 when it is
' visible and on AxShockwaveFlash2 otherwise. Context-menu items (MenuC…, MenuM…) forward to their
' main-menu twins with PerformClick, so each toggle's state and checkmarks live in one handler.
' The playlist is two parallel list boxes, ListBox1 holding display names and ListBox2 holding
' file paths at the same index, persisted as two XML files under Common in the startup folder;
' PlayList loads them and ButPlayDel rewrites them. Timer1 drives the progress bar and
' auto-advance, Timer2 rotates status-bar tips, and GetHTMLInfo compares remote version markers
' with local marker files.
Imports System.IO
Imports System.Xml
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows or hides the status bar together with its tip timer, keeping both menu checkmarks
    ''' matched; Timer2 also switches itself off whenever it finds the bar hidden.
    ''' </summary>
    Private Sub MenuC状态_Click(sender As Object, e As System.EventArgs) Handles MenuC状态.Click
        If MenuC状态.Checked = False Then
            Me.Menu状态.Checked = True
            Me.MenuC状态.Checked = True
            Me.StatusBar1.Visible = True
            Me.Timer2.Enabled = True
        Else
            Me.Menu状态.Checked = False
            Me.MenuC状态.Checked = False
            Me.StatusBar1.Visible = False
            Me.Timer2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Context-menu handlers like this one only forward to the main-menu item, so behaviour changes
    ''' belong in the Menu… handler.
    ''' </summary>
    Private Sub MenuC打开_Click(sender As Object, e As System.EventArgs) Handles MenuC打开.Click
        Me.Menu打开.PerformClick()
    End Sub

    Private Sub MenuC添加_Click(sender As Object, e As System.EventArgs) Handles MenuC添加.Click
        Me.Menu添加.PerformClick()
    End Sub

    Private Sub MenuC删除_Click(sender As Object, e As System.EventArgs) Handles MenuC删除.Click
        Me.Menu删除.PerformClick()
    End Sub

    ''' <summary>
    ''' Hiding the tree alone would leave an empty panel; collapsing Panel1 lets the other panel
    ''' fill the split container.
    ''' </summary>
    Private Sub Menu列表_Click(sender As Object, e As System.EventArgs) Handles Menu列表.Click
        If Me.TreeView1.Visible = False Then
            Me.TreeView1.Visible = True
            Me.SplitContainer1.Panel1Collapsed = False
        Else
            Me.TreeView1.Visible = False
            Me.SplitContainer1.Panel1Collapsed = True
        End If
    End Sub

    Private Sub MenuC列表_Click(sender As Object, e As System.EventArgs) Handles MenuC列表.Click
        Me.Menu列表.PerformClick()
    End Sub
    '全屏
    Private Sub Menu全屏_Click(sender As Object, e As System.EventArgs) Handles Menu全屏.Click
        ' The fullscreen field is the only record of the current mode; each branch flips it, and
        ' the screenshot handler reads it.
        If fullscreen = True Then '恢复显示
            fullscreen = False      '记录目前所处的屏幕状态（全屏、非全屏）
            Me.WindowState = FormWindowState.Normal
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable     '设置窗体为可缩放边框  
            ' Restores the bounds stored by the fullscreen branch below, so that branch must have
            ' run before this one.
            Me.Location = oldpoint
            Me.Width = oldwidth
            Me.Height = oldheight
            Me.MenuC菜单.Checked = True
            Me.Menu文件.Visible = True
            Me.Menu视图.Visible = True
            Me.Menu播放.Visible = True
            Me.Menu设置.Visible = True
            Me.Menu帮助.Visible = True
            Me.ToolBar1.Visible = True
            Me.TreeView1.Visible = True
            Me.SplitContainer1.Panel1Collapsed = False
            Me.StatusBar1.Visible = True
            Me.Timer2.Enabled = True
        Else							  '全屏显示
            ' Bounds are captured before the border and window state change, because once
            ' maximized, Location and size report the maximized values.
            oldpoint = Me.Location  '记住原来的 Location
            oldwidth = Me.Width     '记住原来的 Width
            oldheight = Me.Height     '记住原来的 Height
            Me.StatusBar1.Visible = False
            ' The border is removed before maximizing so the maximized window has no caption or
            ' frame.
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None  '设置窗体边框
            Me.WindowState = FormWindowState.Maximized
            fullscreen = True ' 记录当前窗体是全屏状态                
            ' Hides the top-level menus and the tree and clears the MenuC菜单 checkmark to match.
            Me.MenuC菜单.Checked = False
            Me.Menu文件.Visible = False
            Me.Menu视图.Visible = False
            Me.Menu播放.Visible = False
            Me.Menu设置.Visible = False
            Me.Menu帮助.Visible = False
            Me.ToolBar1.Visible = True
            Me.TreeView1.Visible = False
            Me.SplitContainer1.Panel1Collapsed = True
            Me.StatusBar1.Visible = True
            Me.Timer2.Enabled = True
        End If
    End Sub
    Private Sub MenuC全屏_Click(sender As Object, e As System.EventArgs) Handles MenuC全屏.Click
        Me.Menu全屏.PerformClick()
    End Sub
    '播放/暂停
    Private Sub Menu播暂_Click(sender As Object, e As System.EventArgs) Handles Menu播暂.Click
        ' Play/pause state is kept only in the menu text: the idle label means stopped, so this
        ' click plays and switches both labels to the pause label; any other text means playing.
        ' Changing the label string without changing this comparison breaks the toggle.
        If Me.Menu播暂.Text = "播放\暂停(&P)" Then
            Me.Menu播暂.Text = "暂停(&P)"
            Me.MenuC播暂.Text = "暂停(&P)"
            If Me.AxShockwaveFlash1.Visible Then
                Me.AxShockwaveFlash1.Play()
            Else
                Me.AxShockwaveFlash2.Play()
            End If
        Else
            Me.Menu播暂.Text = "播放\暂停(&P)"
            Me.MenuC播暂.Text = "播放\暂停(&P)"
            If Me.AxShockwaveFlash1.Visible Then
                Me.AxShockwaveFlash1.Stop()
            Else
                Me.AxShockwaveFlash2.Stop()
            End If
        End If
    End Sub
    Private Sub MenuC播暂_Click(sender As Object, e As System.EventArgs) Handles MenuC播暂.Click
        Me.Menu播暂.PerformClick()
    End Sub
    '停止
    Private Sub Menu停止_Click(sender As Object, e As System.EventArgs) Handles Menu停止.Click
        If Me.AxShockwaveFlash1.Visible Then
            ' Rewinds to frame 0 before stopping so the next Play starts from the beginning.
            Me.AxShockwaveFlash1.GotoFrame(0)
            Me.AxShockwaveFlash1.Stop()
        Else
            Me.AxShockwaveFlash2.GotoFrame(0)
            Me.AxShockwaveFlash2.Stop()
        End If
        ' Labels are reset so the next play/pause click takes the play branch.
        Me.Menu播暂.Text = "播放\暂停(&P)"
        Me.MenuC播暂.Text = "播放\暂停(&P)"
    End Sub
    Private Sub MenuC停止_Click(sender As Object, e As System.EventArgs) Handles MenuC停止.Click
        Me.Menu停止.PerformClick()
    End Sub
    '后退
    Private Sub Menu后退_Click(sender As Object, e As System.EventArgs) Handles Menu后退.Click
        ' Back and Forward step the visible control's timeline; the hidden control is left
        ' untouched.
        If Me.AxShockwaveFlash1.Visible Then
            Me.AxShockwaveFlash1.Back()
        Else
            Me.AxShockwaveFlash2.Back()
        End If
    End Sub
    Private Sub MenuC后退_Click(sender As Object, e As System.EventArgs) Handles MenuC后退.Click
        Me.Menu后退.PerformClick()
    End Sub
    '前进
    Private Sub Menu前进_Click(sender As Object, e As System.EventArgs) Handles Menu前进.Click
        If Me.AxShockwaveFlash1.Visible Then
            Me.AxShockwaveFlash1.Forward()
        Else
            Me.AxShockwaveFlash2.Forward()
        End If
    End Sub
    Private Sub MenuC前进_Click(sender As Object, e As System.EventArgs) Handles MenuC前进.Click
        Me.Menu前进.PerformClick()
    End Sub

    Private Sub Menu帮助H_Click(sender As Object, e As System.EventArgs) Handles Menu帮助H.Click
        ' Shows the notice first; Process.Start then opens the help address with the system's
        ' default handler.
        MessageBox.Show("    请访问官网查看帮助视频，或与客服在线联系，我们将全力为您提供服务！", "儿童学习乐园", MessageBoxButtons.OK, MessageBoxIcon.Information)
        System.Diagnostics.Process.Start("http://dranezo.example/Etxxly/Help.asp")
    End Sub
    Private Sub MenuC帮助_Click(sender As Object, e As System.EventArgs) Handles MenuC帮助.Click
        Me.Menu帮助H.PerformClick()
    End Sub

    Private Sub Menu注册_Click(sender As Object, e As System.EventArgs) Handles Menu注册.Click
        ' Always-on-top is cleared, with both checkmarks, before the modal registration dialog
        ' opens, so the main window is not held above it; it is not turned back on afterwards.
        Me.TopMost = False
        Me.Menu最前.Checked = False
        Me.MenuC最前.Checked = False
        Dim regForm As New Frm注册
        regForm.ShowDialog()
    End Sub
    Private Sub MenuC注册_Click(sender As Object, e As System.EventArgs) Handles MenuC注册.Click
        Me.Menu注册.PerformClick()
    End Sub

    Private Sub Menu电邮_Click(sender As Object, e As System.EventArgs) Handles Menu电邮.Click
        ' Process.Start on a mailto address hands it to the default mail client.
        System.Diagnostics.Process.Start("mailto:Dranezo@mail.example")
    End Sub
    Private Sub MenuC电邮_Click(sender As Object, e As System.EventArgs) Handles MenuC电邮.Click
        Me.Menu电邮.PerformClick()
    End Sub

    Private Sub Menu网站_Click(sender As Object, e As System.EventArgs) Handles Menu网站.Click
        System.Diagnostics.Process.Start("http://dranezo.example/Etxxly/")
    End Sub
    Private Sub MenuC网站_Click(sender As Object, e As System.EventArgs) Handles MenuC网站.Click
        Me.Menu网站.PerformClick()
    End Sub

    Private Sub Menu关于_Click(sender As Object, e As System.EventArgs) Handles Menu关于.Click
        ' Same TopMost reset as the registration handler, before the About dialog.
        Me.TopMost = False
        Me.Menu最前.Checked = False
        Me.MenuC最前.Checked = False
        FrmAbout.ShowDialog()
    End Sub
    Private Sub MenuC关于_Click(sender As Object, e As System.EventArgs) Handles MenuC关于.Click
        Me.Menu关于.PerformClick()
    End Sub

    ''' <summary>
    ''' End stops the process at once; FormClosing events and pending Finally blocks elsewhere do
    ''' not run.
    ''' </summary>
    Private Sub MenuC退出_Click(sender As Object, e As System.EventArgs) Handles MenuC退出.Click
        End
    End Sub

    ''' <summary>
    ''' Capturing works only in fullscreen mode; otherwise a notice is shown and nothing is
    ''' captured.
    ''' </summary>
    Private Sub Menu截屏_Click(sender As Object, e As System.EventArgs) Handles Menu截屏.Click
        Dim obmp As System.Drawing.Bitmap
        If Me.fullscreen = True Then
            Dim ihWindowDC As Integer
            Dim ihBitmap, ihOldBitmap As Integer
            Dim ihCompatibleDC As Integer
            ' GetDC(0) returns the device context of the whole screen; a memory DC and a bitmap
            ' the size of the primary screen receive the copy.
            ihWindowDC = GetDC(0)
            ihCompatibleDC = CreateCompatibleDC(ihWindowDC)
            Dim screenWidth As Integer, screenHeight As Integer
            screenWidth = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
            screenHeight = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
            ihBitmap = CreateCompatibleBitmap(ihWindowDC, screenWidth, screenHeight)
            ihOldBitmap = SelectObject(ihCompatibleDC, ihBitmap)
            ' SRCCOPY copies screen pixels unchanged into the memory bitmap starting at origin
            ' 0,0.
            BitBlt(ihCompatibleDC, 0, 0, screenWidth, screenHeight, ihWindowDC, 0, 0, SRCCOPY)
            ' Selecting the old bitmap back detaches the capture from the memory DC; SelectObject
            ' returns the previously selected handle, which is the captured bitmap.
            ihBitmap = SelectObject(ihCompatibleDC, ihOldBitmap)
            ' FromHbitmap makes a managed copy, so the GDI bitmap can be deleted right after.
            Me.PictureBox1.Image = Drawing.Image.FromHbitmap(New IntPtr(ihBitmap))
            ' Releases the screen DC, then deletes the memory DC and the GDI bitmap; the managed
            ' image in PictureBox1 stays valid.
            ReleaseDC(0, ihWindowDC)
            DeleteDC(ihCompatibleDC)
            DeleteObject(ihBitmap)
            Dim saveDialog As New SaveFileDialog
            saveDialog.Filter = "JPG格式|*.jpg|bmp格式|*.bmp|GIF格式|*.GIF|All files (*.*)|*.*"
            ' The default file name is the current time formatted as digits, with no extension.
            saveDialog.FileName = Date.Now.ToString("yyyyMMddhhmmss")
            obmp = CType(Me.PictureBox1.Image, System.Drawing.Bitmap)
            If saveDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' FilterIndex is 1-based, so subtracting 1 picks from the four formats: index 1
                ' saves JPEG, 2 BMP, 3 GIF, and 4 ("All files") saves PNG whatever extension was
                ' typed.
                obmp.Save(saveDialog.FileName, {Imaging.ImageFormat.Jpeg, Imaging.ImageFormat.Bmp, Imaging.ImageFormat.Gif, Imaging.ImageFormat.Png}(saveDialog.FilterIndex - 1))

            End If
            ' The captured image is disposed whether or not the user saved it.
            Me.PictureBox1.Image.Dispose()
        Else
            MessageBox.Show("此功能仅在全屏状态下有效。请先选择全屏再保存图片。", "儿童学习乐园", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    Private Sub MenuC截屏_Click(sender As Object, e As System.EventArgs) Handles MenuC截屏.Click
        Me.Menu截屏.PerformClick()
    End Sub

    ''' <summary>
    ''' The loop flag has three checkmarks (main, context and MenuM menus) that are always flipped
    ''' together.
    ''' </summary>
    Private Sub Menu循环_Click(sender As Object, e As System.EventArgs) Handles Menu循环.Click
        If Me.Menu循环.Checked = False Then
            Me.Menu循环.Checked = True
            Me.MenuC循环.Checked = True
            Me.MenuM循环.Checked = True
        Else
            Me.Menu循环.Checked = False
            Me.MenuC循环.Checked = False
            Me.MenuM循环.Checked = False
        End If
    End Sub
    Private Sub MenuC循环_Click(sender As Object, e As System.EventArgs) Handles MenuC循环.Click
        Me.Menu循环.PerformClick()
    End Sub
    Private Sub MenuM循环_Click(sender As Object, e As System.EventArgs) Handles MenuM循环.Click
        Me.Menu循环.PerformClick()
    End Sub

    ''' <summary>
    ''' Same three-way toggle for random order; Timer1 reads Menu随机.Checked to decide whether
    ''' auto-advance picks a random item.
    ''' </summary>
    Private Sub Menu随机_Click(sender As Object, e As System.EventArgs) Handles Menu随机.Click
        If Me.Menu随机.Checked = False Then
            Me.Menu随机.Checked = True
            Me.MenuC随机.Checked = True
            Me.MenuM随机.Checked = True
        Else
            Me.Menu随机.Checked = False
            Me.MenuC随机.Checked = False
            Me.MenuM随机.Checked = False
        End If
    End Sub
    Private Sub MenuC随机_Click(sender As Object, e As System.EventArgs) Handles MenuC随机.Click
        Me.Menu随机.PerformClick()
    End Sub
    Private Sub MenuM随机_Click(sender As Object, e As System.EventArgs) Handles MenuM随机.Click
        Me.Menu随机.PerformClick()
    End Sub

    ''' <summary>
    ''' TopMost follows the checkmark; the registration and About handlers also clear both.
    ''' </summary>
    Private Sub Menu最前_Click(sender As Object, e As System.EventArgs) Handles Menu最前.Click
        If Me.Menu最前.Checked = False Then
            Me.Menu最前.Checked = True
            Me.MenuC最前.Checked = True
            Me.TopMost = True
        Else
            Me.Menu最前.Checked = False
            Me.MenuC最前.Checked = False
            Me.TopMost = False
        End If
    End Sub
    Private Sub MenuC最前_Click(sender As Object, e As System.EventArgs) Handles MenuC最前.Click
        Me.Menu最前.PerformClick()
    End Sub


    ''' <summary>
    ''' Both update-check menu items end in GetHTMLInfo.
    ''' </summary>
    Private Sub MenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem1.Click
        GetHTMLInfo()
    End Sub

    Private Sub MenuItem4_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem4.Click
        MenuItem1.PerformClick()
    End Sub

    '获取网页内容
    Public Sub GetHTMLInfo()
        ' Fetches a short text page whose first six characters are the program version marker and
        ' whose last three are the resource-pack marker; each is compared with the first line of a
        ' local file.
        Dim url As String = "http://www.dranezo.example/Etxxly/UpdateEtxxlyVer.htm"
        Dim uri As New Uri(url)
        Dim request As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(uri), System.Net.HttpWebRequest)
        request.Method = "GET"
        '访问请求
        Dim localVer As String
        Dim strreader As StreamReader
        Dim LjDir As String
        Dim response As System.Net.HttpWebResponse
        Dim str As String
        Dim pageVer, pageBVer As String
        Dim Ver As Integer
        Try
            response = CType(request.GetResponse(), System.Net.HttpWebResponse)
            request.KeepAlive = False
            ' The body is decoded as GB2312; on any network or read failure a fixed fallback
            ' string is used instead and is then compared like a downloaded page.
            Dim mys As StreamReader = New StreamReader(response.GetResponseStream, System.Text.Encoding.GetEncoding("GB2312"))
            str = mys.ReadToEnd()  ' 读取全部数据
            mys.Close()
        Catch ex As Exception
            str = "Copyright (C) ixvino"
        End Try
        ' Left and Right return the whole string when it is shorter than the count, so a short
        ' page still yields markers.
        pageVer = Microsoft.VisualBasic.Left(str, 6)
        pageBVer = Microsoft.VisualBasic.Right(str, 3)
        ' Ver is a two-bit flag: 1 marks a program mismatch, 2 a resource-pack mismatch. Example:
        ' differing program markers with matching pack markers give 1; both differing give 3.
        Ver = 0
        '检测版本
        LjDir = System.Windows.Forms.Application.StartupPath & "\Common\EtxxlyVer.dll"
        Try
            '读取本地版本标志
            strreader = File.OpenText(LjDir)
            localVer = strreader.ReadLine
            strreader.Close()
            ' An empty file makes ReadLine return Nothing, so this ToString throws and the Catch
            ' below runs.
            localVer = localVer.ToString()   '取出
            If localVer <> pageVer Then Ver = Ver + 1
            LjDir = System.Windows.Forms.Application.StartupPath & "\Common\EtxxlyBVer.dll"
            '读取本地版本标志
            strreader = File.OpenText(LjDir)
            localVer = strreader.ReadLine
            strreader.Close()
            localVer = localVer.ToString()   '取出
            If localVer <> pageBVer Then Ver = Ver + 2
        Catch ex As Exception
            ' Any failure reading either local file, including a missing file, is reported as both
            ' updates being available, and the check ends.
            MessageBox.Show("您好，最新版儿童学习乐园、资源包已发布，请访问官网下载后更新。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub '跳出
        End Try
        '判断版本
        If Ver = 0 Then
            ' Ver 0 means both markers matched.
            MessageBox.Show("您好，当前程序和资源包均是最新版本。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub '跳出
        ElseIf Ver = 1 Then
            MessageBox.Show("您好，最新版儿童学习乐园已发布，请访问官网下载后更新。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf Ver = 2 Then
            MessageBox.Show("您好，最新版儿童学习乐园资源包已发布，请访问官网下载后更新。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf Ver = 3 Then
            MessageBox.Show("您好，最新版儿童学习乐园、资源包已发布，请访问官网下载后更新。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    'Click
    Private Sub ListBox1_Click(sender As Object, e As System.EventArgs) Handles ListBox1.Click
        ' Under VB string comparison a Nothing selection equals "", so a click on no item does
        ' nothing. The selection is mirrored into ListBox2 to read the path stored at the same
        ' index.
        If Me.ListBox1.SelectedItem <> "" Then
            Me.TXTFileName.Text = Me.ListBox1.SelectedItem    '获取文件名。
            Me.ListBox2.SelectedIndex = Me.ListBox1.SelectedIndex
            Me.TXTFilePath.Text = Me.ListBox2.SelectedItem    '获取文件路径。
            Dim RP As New FileInfo(Me.TXTFilePath.Text)
            ' A missing file is removed from both lists and the XML files through ButPlayDel,
            ' which acts on the still-current selection.
            If RP.Exists = False Then
                MessageBox.Show(" 播放文件不存在", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.ButPlayDel.PerformClick()
                Exit Sub
            End If
            Try
                Me.ListBox2.SelectedIndex = Me.ListBox1.SelectedIndex
                ' Timer1 starts before FlashPlay so the progress bar and auto-advance run; if
                ' FlashPlay throws, the timer is stopped again.
                Me.Timer1.Enabled = True
                Call FlashPlay()
            Catch gwe As Exception
                Me.Timer1.Enabled = False
            End Try
        End If
    End Sub
    'DoubleClick
    Private Sub ListBox1_DoubleClick(sender As Object, e As System.EventArgs) Handles ListBox1.DoubleClick
        ' Same steps as the single-click handler; a change to one must be copied to the other.
        If Me.ListBox1.SelectedItem <> "" Then
            Me.TXTFileName.Text = Me.ListBox1.SelectedItem    '获取文件名。
            Me.ListBox2.SelectedIndex = Me.ListBox1.SelectedIndex
            Me.TXTFilePath.Text = Me.ListBox2.SelectedItem    '获取文件路径。
            Dim RP As New FileInfo(Me.TXTFilePath.Text)
            If RP.Exists = False Then
                MessageBox.Show(" 播放文件不存在", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.ButPlayDel.PerformClick()
                Exit Sub
            End If
            Try
                Me.ListBox2.SelectedIndex = Me.ListBox1.SelectedIndex
                Me.Timer1.Enabled = True
                Call FlashPlay()
            Catch gwe As Exception
                Me.Timer1.Enabled = False
            End Try
        End If
    End Sub

    '提示
    Private Sub Timer2_Tick(sender As System.Object, e As System.EventArgs) Handles Timer2.Tick
        ' TiShi cycles 1 → 2 → 1: case 1 shows the version line and becomes 2; case 2 shows the
        ' usage tip, resets to 0, and the increment makes it 1. Any other value shows nothing and
        ' just counts up.
        If Me.StatusBar1.Visible = True Then
            Select Case TiShi
                Case 1
                    Me.StatusBar1.Panels(0).Text = "*当前版本：2013 Build 04.2813 请检测更新最新版本"
                Case 2
                    Me.StatusBar1.Panels(0).Text = "*单击资源列表则播放，双击则添加至播放列表"
                    Me.TiShi = 0
            End Select
            TiShi = TiShi + 1
        Else
            ' The timer turns itself off when the bar is hidden; the status menu handler turns it
            ' back on.
            Me.Timer2.Enabled = False
        End If
    End Sub
    '进度条
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' Any error in a tick is swallowed, so the timer keeps running.
        Try
            ' With an empty playlist there is no next item: only files whose path contains 歌, 诗,
            ' 成语 or 故事 get progress updates and looping; any other file plays once and stops the
            ' timer.
            If Me.ListBox1.Items.Count = 0 Then
                If Me.AxShockwaveFlash1.Visible = True Then
                    If Me.TXTFilePath.Text.IndexOf("歌") >= 0 Or Me.TXTFilePath.Text.IndexOf("诗") >= 0 Or Me.TXTFilePath.Text.IndexOf("成语") >= 0 Or Me.TXTFilePath.Text.IndexOf("故事") >= 0 Then
                        ' ReadyState 4 means the movie has fully loaded, so TotalFrames and
                        ' FrameNum are meaningful.
                        If Me.AxShockwaveFlash1.ReadyState = 4 Then
                            ' Maximum is TotalFrames minus 10, floored at 0, and Value is capped
                            ' at it. With 300 frames Maximum is 290, and frame 295 shows as 290,
                            ' so the bar is full near the end and never goes out of range.
                            Me.ProgressBar1.Maximum = Math.Max(AxShockwaveFlash1.TotalFrames - 10, 0)  '进度条
                            Me.ProgressBar1.Value = Math.Min(AxShockwaveFlash1.FrameNum, Me.ProgressBar1.Maximum)    '进度条
                            Me.AxShockwaveFlash1.Loop = True
                        End If
                    Else
                        Me.AxShockwaveFlash1.Loop = False
                        Me.Timer1.Enabled = False
                    End If
                Else
                    If Me.TXTFilePath.Text.IndexOf("歌") >= 0 Or Me.TXTFilePath.Text.IndexOf("诗") >= 0 Or Me.TXTFilePath.Text.IndexOf("成语") >= 0 Or Me.TXTFilePath.Text.IndexOf("故事") >= 0 Then
                        If Me.AxShockwaveFlash2.ReadyState = 4 Then
                            Me.ProgressBar1.Maximum = Math.Max(AxShockwaveFlash2.TotalFrames - 10, 0)  '进度条
                            Me.ProgressBar1.Value = Math.Min(AxShockwaveFlash2.FrameNum, Me.ProgressBar1.Maximum)    '进度条
                            Me.AxShockwaveFlash2.Loop = True
                        End If
                    Else
                        Me.AxShockwaveFlash2.Loop = False
                        Me.Timer1.Enabled = False
                    End If
                End If
            Else
                If Me.AxShockwaveFlash1.Visible = True Then
                    If Me.AxShockwaveFlash1.ReadyState = 4 Then
                        Me.ProgressBar1.Maximum = Math.Max(AxShockwaveFlash1.TotalFrames - 10, 0)  '进度条
                        Me.ProgressBar1.Value = Math.Min(AxShockwaveFlash1.FrameNum, Me.ProgressBar1.Maximum)    '进度条
                    End If
                    ' Within the last 24 frames the next item starts: a random pick when Menu随机 is
                    ' checked, otherwise the next index, wrapping from the last to 0. With 5
                    ' items, index 4 moves to 0.
                    If AxShockwaveFlash1.FrameNum >= AxShockwaveFlash1.TotalFrames - 24 Then
                        If Menu随机.Checked = True Then
                            ' Random.Next(n) returns 0 to n-1, so every index is valid; it may
                            ' pick the current item again.
                            Me.ListBox1.SelectedIndex = New Random().Next(Me.ListBox1.Items.Count)
                            ' ListBox2 is kept on the same index so the name and path stay paired.
                            Me.ListBox2.SelectedIndex = Me.ListBox1.SelectedIndex
                        Else
                            If Me.ListBox1.SelectedIndex < Me.ListBox1.Items.Count - 1 Then
                                Me.ListBox1.SelectedIndex = Me.ListBox1.SelectedIndex + 1
                                Me.ListBox2.SelectedIndex = Me.ListBox1.SelectedIndex
                            Else
                                Me.ListBox1.SelectedIndex = 0
                                Me.ListBox2.SelectedIndex = Me.ListBox1.SelectedIndex
                            End If
                        End If
                        ' Both text boxes are refreshed from the new selection before FlashPlay,
                        ' as in the click handlers.
                        Me.TXTFileName.Text = Me.ListBox1.SelectedItem.ToString
                        Me.TXTFilePath.Text = Me.ListBox2.SelectedItem.ToString
                        Call FlashPlay()
                    End If
                Else
                    ' Same progress and advance logic for AxShockwaveFlash2 when the first control
                    ' is hidden.
                    If Me.AxShockwaveFlash2.ReadyState = 4 Then
                        Me.ProgressBar1.Maximum = Math.Max(AxShockwaveFlash2.TotalFrames - 10, 0)  '进度条
                        Me.ProgressBar1.Value = Math.Min(AxShockwaveFlash2.FrameNum, Me.ProgressBar1.Maximum)    '进度条
                    End If
                    If AxShockwaveFlash2.FrameNum >= AxShockwaveFlash2.TotalFrames - 24 Then
                        If Menu随机.Checked = True Then
                            Me.ListBox1.SelectedIndex = New Random().Next(Me.ListBox1.Items.Count)
                            Me.ListBox2.SelectedIndex = Me.ListBox1.SelectedIndex
                        Else
                            If Me.ListBox1.SelectedIndex < Me.ListBox1.Items.Count - 1 Then
                                Me.ListBox1.SelectedIndex = Me.ListBox1.SelectedIndex + 1
                                Me.ListBox2.SelectedIndex = Me.ListBox1.SelectedIndex
                            Else
                                Me.ListBox1.SelectedIndex = 0
                                Me.ListBox2.SelectedIndex = Me.ListBox1.SelectedIndex
                            End If
                        End If
                        Me.TXTFileName.Text = Me.ListBox1.SelectedItem.ToString
                        Me.TXTFilePath.Text = Me.ListBox2.SelectedItem.ToString
                        Call FlashPlay()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    '读取播放列表
    Public Sub PlayList()
        ' Both lists are emptied first, so if either XML file is missing the playlist stays empty.
        Me.ListBox1.Items.Clear()
        Me.ListBox2.Items.Clear()
        Dim RP As System.IO.FileInfo = New System.IO.FileInfo(System.Windows.Forms.Application.StartupPath & "\Common\EtxxlyPlay.xml")
        If RP.Exists = False Then
            Exit Sub '跳出
        End If
        Dim RP1 As System.IO.FileInfo = New System.IO.FileInfo(System.Windows.Forms.Application.StartupPath & "\Common\EtxxlyPlayB.xml")
        If RP1.Exists = False Then
            Exit Sub '跳出
        End If
        Dim xmlReader As XmlTextReader
        ' Each text node becomes one item, in document order; attributes such as the PlayName Name
        ' value are not text nodes and are skipped. A malformed file stops reading at the error
        ' and keeps the items read so far.
        xmlReader = New XmlTextReader(System.Windows.Forms.Application.StartupPath & "\Common\EtxxlyPlay.xml")
        Me.ListBox1.Items.Clear()
        Try
            While xmlReader.Read
                If xmlReader.NodeType = XmlNodeType.Text Then
                    Me.ListBox1.Items.Add(xmlReader.Value)
                End If
            End While
        Catch ex As Exception

        Finally
            If xmlReader IsNot Nothing Then xmlReader.Close()
        End Try

        Dim xmlReaderB As XmlTextReader
        ' Paths are read the same way into ListBox2; pairing by index relies on both files listing
        ' the same entries in the same order.
        xmlReaderB = New XmlTextReader(System.Windows.Forms.Application.StartupPath & "\Common\EtxxlyPlayB.xml")
        Try
            While xmlReaderB.Read
                If xmlReaderB.NodeType = XmlNodeType.Text Then
                    Me.ListBox2.Items.Add(xmlReaderB.Value)
                End If
            End While
        Catch ex As Exception

        Finally
            If xmlReaderB IsNot Nothing Then xmlReaderB.Close()
        End Try
    End Sub
    '清除列表
    Private Sub ButPlayADel_Click(sender As System.Object, e As System.EventArgs) Handles ButPlayADel.Click
        ' Clears both lists and deletes both playlist files, so PlayList finds nothing on the next
        ' load; the Exists checks are needed because Kill raises an error for a missing file.
        Me.ListBox1.Items.Clear()
        Me.ListBox2.Items.Clear()
        Dim LjDir, LjDirB As String
        Dim RP As System.IO.FileInfo
        LjDir = System.Windows.Forms.Application.StartupPath & "\Common\EtxxlyPlay.xml"
        RP = New System.IO.FileInfo(LjDir)
        If RP.Exists Then
            Kill(LjDir)
        End If
        LjDirB = System.Windows.Forms.Application.StartupPath & "\Common\EtxxlyPlayB.xml"
        RP = New System.IO.FileInfo(LjDirB)
        If RP.Exists Then
            Kill(LjDirB)
        End If
    End Sub
    Private Sub MenuPlayADel_Click(sender As Object, e As System.EventArgs) Handles MenuPlayADel.Click
        Me.ButPlayADel.PerformClick()
    End Sub
    '删除
    Private Sub ButPlayDel_Click(sender As System.Object, e As System.EventArgs) Handles ButPlayDel.Click
        If Me.ListBox1.SelectedItem <> "" Then
            ' ListBox2's entry is removed first, using ListBox1's index, because removing from
            ' ListBox1 first would change or clear its SelectedIndex.
            Me.ListBox2.Items.RemoveAt(Me.ListBox1.SelectedIndex)
            Me.ListBox1.Items.RemoveAt(Me.ListBox1.SelectedIndex)
            ' Remaining names are rewritten as content/PlayName/player elements, the layout
            ' PlayList reads back; when the list becomes empty, the clear-all handler deletes both
            ' files instead.
            If Me.ListBox1.Items.Count > 0 Then
                Dim XmlWriter As XmlTextWriter
                ' A Nothing encoding makes XmlTextWriter write UTF-8 and omit the encoding
                ' declaration.
                XmlWriter = New XmlTextWriter(System.Windows.Forms.Application.StartupPath & "\Common\EtxxlyPlay.xml", Nothing)
                Try
                    XmlWriter.WriteStartDocument()
                    XmlWriter.Formatting = Formatting.Indented
                    XmlWriter.WriteStartElement("content")
                    XmlWriter.WriteStartElement("PlayName")
                    XmlWriter.WriteAttributeString("Name", "playListName")
                    Dim i As Integer
                    For i = 0 To Me.ListBox1.Items.Count - 1
                        XmlWriter.WriteElementString("player", Me.ListBox1.Items(i).ToString)
                    Next
                    XmlWriter.WriteEndElement()
                    XmlWriter.WriteEndElement()
                    XmlWriter.WriteEndDocument()
                    XmlWriter.Close()
                Catch ex As Exception
                Finally
                    If XmlWriter IsNot Nothing Then XmlWriter.Close()
                End Try
            Else
                Me.ButPlayADel.PerformClick()
            End If
            ' The path file is rewritten only when paths remain; after a clear-all both counts are
            ' 0 and this is skipped.
            If Me.ListBox2.Items.Count > 0 Then
                Dim XmlWriterB As XmlTextWriter
                XmlWriterB = New XmlTextWriter(System.Windows.Forms.Application.StartupPath & "\Common\EtxxlyPlayB.xml", Nothing)
                Try
                    XmlWriterB.WriteStartDocument()
                    XmlWriterB.Formatting = Formatting.Indented
                    XmlWriterB.WriteStartElement("content")
                    XmlWriterB.WriteStartElement("PlayName")
                    XmlWriterB.WriteAttributeString("Name", "playListName")
                    Dim iB As Integer
                    ' The loop bound uses ListBox1's count, which equals ListBox2's as long as the
                    ' two lists stay paired.
                    For iB = 0 To Me.ListBox1.Items.Count - 1
                        XmlWriterB.WriteElementString("player", Me.ListBox2.Items(iB).ToString)
                    Next
                    XmlWriterB.WriteEndElement()
                    XmlWriterB.WriteEndElement()
                    XmlWriterB.WriteEndDocument()
                    XmlWriterB.Close()
                Catch ex As Exception
                Finally
                    If XmlWriterB IsNot Nothing Then XmlWriterB.Close()
                End Try
            End If
        End If
    End Sub
    Private Sub MenuPlayDel_Click(sender As Object, e As System.EventArgs) Handles MenuPlayDel.Click
        Me.ButPlayDel.PerformClick()
    End Sub

End Class
