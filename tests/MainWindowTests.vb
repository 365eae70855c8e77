''' <summary>
''' Drives a fresh FrmMain, shown without its Load, through its lesson tree, the view, toolbar and
''' tray menus, the status-bar tips and the screen-capture item, then checks the resulting control
''' state. User actions are made with PerformClick, or through reflection by calling the control's
''' On... method or a private handler. Flash movies are small SWF headers written into the lesson
''' folder by Swf, so frame numbers in the assertions depend on the frame counts passed there. Each
''' test relies on the base class to recreate and remove the install folders around it.
''' </summary>
Public Class MainWindowTests
    Inherits ProgramTest

    <Fact>
    Public Sub LessonTreeListsFoldersAndFlashFilesWithToolTips()
        Swf("贝瓦儿歌\小星星.swf", 10)
        Swf("自定义\我的.swf", 10)
        ' The text file sits beside the Flash file, and the folder is expected to list only the
        ' .swf.
        IO.File.WriteAllText(Lessons & "自定义\说明.txt", "")
        Dim f As FrmMain = NewMain()
        Dim root As TreeNode = FillTree(f)

        Assert.Equal("儿童学习乐园", root.Text)
        ' Folder order from the file system is not fixed, so the names are sorted before
        ' comparing.
        Assert.Equal({"自定义", "贝瓦儿歌"}, root.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(s) s).ToArray())
        Dim folder As TreeNode = root.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "自定义")
        Assert.Equal({"我的.swf"}, folder.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        ' Folders use image 0 and files image 1 in the tree's image list.
        Assert.Equal(0, folder.ImageIndex)
        Assert.Equal(1, folder.Nodes(0).ImageIndex)

        root.ExpandAll()
        ' Expanding and pumping messages lets the tree lay the nodes out, so folder.Bounds gives a
        ' real position to hover over.
        Pump(200)
        Dim b As Rectangle = folder.Bounds
        ' The pointer is placed 2 pixels inside the folder node's top-left corner. The tooltip is
        ' then read from the form's private mTreeViewToolTip, which is expected to show the node's
        ' text.
        Raise(f.TreeView1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, b.Left + 2, b.Top + 2, 0))
        Dim tips = GetType(FrmMain).GetField("mTreeViewToolTip", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Assert.Equal("自定义", CType(tips.GetValue(f), ToolTip).GetToolTip(f.TreeView1))
    End Sub

    <Fact>
    Public Sub ViewMenuTogglesMenusToolbarStatusBarListFullScreenAndTopmost()
        Dim f As FrmMain = NewMain()
        f.Menu菜单.PerformClick()
        ' With Or, every flag must be False: both menus are hidden, and the check mark is cleared
        ' on the main view item and on the one named MenuM.
        Assert.False(f.Menu文件.Visible Or f.Menu帮助.Visible Or f.MenuC菜单.Checked Or f.MenuM菜单.Checked)
        f.Menu菜单.PerformClick()
        Assert.True(f.Menu文件.Visible And f.Menu帮助.Visible And f.MenuC菜单.Checked)

        f.Menu工具.PerformClick()
        Assert.False(f.ToolBar1.Visible Or f.Menu工具.Checked Or f.MenuC工具.Checked)
        f.Menu状态.PerformClick()
        ' Hiding the status bar also stops Timer2, which drives the bar's rotating tips.
        Assert.False(f.StatusBar1.Visible Or f.Timer2.Enabled Or f.Menu状态.Checked)
        f.Menu状态.PerformClick()
        Assert.True(f.Timer2.Enabled And f.Menu状态.Checked)

        f.Menu列表.PerformClick()
        Assert.True(f.SplitContainer1.Panel1Collapsed)
        f.Menu列表.PerformClick()
        Assert.False(f.SplitContainer1.Panel1Collapsed)

        ' The bounds are kept to check that leaving full screen restores the window's size.
        Dim bounds As Rectangle = f.Bounds
        f.Menu全屏.PerformClick()
        Assert.Equal(FormBorderStyle.None, f.FormBorderStyle)
        ' In full screen the toolbar is expected to be visible even though it was hidden just
        ' before, while the list stays collapsed and the menu stays hidden.
        Assert.True(f.ToolBar1.Visible And f.SplitContainer1.Panel1Collapsed And Not f.Menu文件.Visible)
        f.Menu全屏.PerformClick()
        Assert.Equal(FormBorderStyle.Sizable, f.FormBorderStyle)
        Assert.Equal(bounds.Size, f.Size)
        Assert.True(f.Menu文件.Visible And Not f.SplitContainer1.Panel1Collapsed)

        f.Menu最前.PerformClick()
        ' The tray twin MenuC最前 is expected to carry the same check mark as the main menu item.
        Assert.True(f.TopMost And f.MenuC最前.Checked)
        f.Menu最前.PerformClick()
        Assert.False(f.TopMost Or f.Menu最前.Checked)
    End Sub

    <Fact>
    Public Sub ToolBarButtonsReachTheirMenuHandlers()
        Dim movie As String = Swf("自定义\a.swf", 100)
        Dim f As FrmMain = NewMain()
        f.AxShockwaveFlash1.Movie = movie

        ClickToolBar(f, f.TBut播放)
        ' Pumping for 300 ms lets the movie advance, so pausing can be seen to hold a frame above
        ' 0.
        Pump(300)
        ClickToolBar(f, f.TBut暂停)
        Dim paused As Integer = f.AxShockwaveFlash1.FrameNum
        Assert.True(paused > 0)
        Pump(200)
        ' An unchanged frame after another 200 ms shows that playback really stopped.
        Assert.Equal(paused, f.AxShockwaveFlash1.FrameNum)

        ClickToolBar(f, f.TBut前进)
        ' Forward and back each move exactly one frame, and stop rewinds to frame 0.
        Assert.Equal(paused + 1, f.AxShockwaveFlash1.FrameNum)
        ClickToolBar(f, f.TBut后退)
        Assert.Equal(paused, f.AxShockwaveFlash1.FrameNum)
        ClickToolBar(f, f.TBut停止)
        Assert.Equal(0, f.AxShockwaveFlash1.FrameNum)

        ClickToolBar(f, f.TButV2)
        ' The two zoom buttons set ZoomPercent to 50 and back to 0.
        Assert.Equal(50, f.AxShockwaveFlash1.ZoomPercent)
        ClickToolBar(f, f.TButV1)
        Assert.Equal(0, f.AxShockwaveFlash1.ZoomPercent)
        ClickToolBar(f, f.TBut列表)
        Assert.True(f.SplitContainer1.Panel1Collapsed)
    End Sub

    <Fact>
    Public Sub TrayMenuItemsForwardToTheirMainMenuTwins()
        Dim f As FrmMain = NewMain()
        f.MenuC循环.PerformClick()
        f.MenuC随机.PerformClick()
        f.MenuC最前.PerformClick()
        ' One click on each tray item is expected to set the state of the main menu item and, for
        ' loop, of the MenuM copy as well.
        Assert.True(f.Menu循环.Checked And f.MenuM循环.Checked And f.Menu随机.Checked And f.TopMost)
        f.MenuC菜单.PerformClick()
        Assert.False(f.Menu播放.Visible)
        f.MenuC工具.PerformClick()
        Assert.False(f.ToolBar1.Visible Or f.Menu工具.Checked)
        f.MenuC列表.PerformClick()
        Assert.True(f.SplitContainer1.Panel1Collapsed)
        f.MenuC全屏.PerformClick()
        Assert.Equal(FormBorderStyle.None, f.FormBorderStyle)
        f.MenuC播暂.PerformClick()
        ' The tray play/pause item starts playback, so the main item's caption turns into the
        ' pause label.
        Assert.Equal("暂停(&P)", f.Menu播暂.Text)

        ' Only the second player is visible, so the tray step items must act on it. Two steps
        ' forward and one back are expected to leave frame 1.
        f.AxShockwaveFlash1.Visible = False
        f.AxShockwaveFlash2.Visible = True
        f.AxShockwaveFlash2.Movie = Swf("自定义\二.swf", 100)
        f.MenuC前进.PerformClick()
        f.MenuC前进.PerformClick()
        f.MenuC后退.PerformClick()
        Assert.Equal(1, f.AxShockwaveFlash2.FrameNum)
    End Sub

    <Fact>
    Public Sub StatusBarTipsAlternateAndStopWhileTheBarIsHidden()
        Dim f As FrmMain = NewMain()
        ' The private TiShi counter is set to 1 so that the ticks start from a known tip.
        GetType(FrmMain).GetField("TiShi", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(f, 1)
        CallPrivate(f, "Timer2_Tick", f, EventArgs.Empty)
        Dim first As String = f.StatusBar1.Panels(0).Text
        CallPrivate(f, "Timer2_Tick", f, EventArgs.Empty)
        Assert.Equal("*单击资源列表则播放，双击则添加至播放列表", f.StatusBar1.Panels(0).Text)
        CallPrivate(f, "Timer2_Tick", f, EventArgs.Empty)
        ' The third tick returns to the first tip, so the bar alternates between two texts.
        Assert.Equal(first, f.StatusBar1.Panels(0).Text)
        Assert.Contains("2013 Build 04.2813", first)

        f.StatusBar1.Visible = False
        CallPrivate(f, "Timer2_Tick", f, EventArgs.Empty)
        ' A tick while the status bar is hidden switches Timer2 off.
        Assert.False(f.Timer2.Enabled)
    End Sub

    <Fact>
    Public Sub ScreenCaptureOutsideFullScreenSaysSo()
        Dim f As FrmMain = NewMain()
        ' Outside full screen the item only shows one message box, which Answering closes.
        Dim seen = Answering(Sub() f.Menu截屏.PerformClick())
        Assert.Equal({"此功能仅在全屏状态下有效。请先选择全屏再保存图片。"}, seen)
    End Sub
End Class
