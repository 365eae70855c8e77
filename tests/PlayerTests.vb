''' <summary>
''' Tests playback and the playlist of FrmMain. This covers playing from the tree, from the list and
''' from the Open dialog; the Timer1 progress and auto-advance; adding, replacing and deleting
''' custom lessons; volume steps; and decrypting a lesson file. The playlist is held in two parallel
''' lists, ListBox1 with file names and ListBox2 with full paths at the same index. PlayList reloads
''' both lists from the saved file under Common, so a reload checks what was written. Pick sets the
''' form's name, path and folder fields the way a tree selection would, because several handlers
''' decide by these fields rather than by the loaded movie.
''' </summary>
Public Class PlayerTests
    Inherits ProgramTest

    ' Selects a tree node and sets the fields as TreeView1_AfterSelect does, without playing it:
    ' every built-in lesson passes through JM, which ends the process here.
    Private Shared Function Pick(f As FrmMain, relativePath As String) As TreeNode
        ' The tree is rebuilt on each call, so nodes added since the last call are found.
        Dim node As TreeNode = FillTree(f)
        For Each part As String In relativePath.Split("\"c)
            node = node.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = part)
        Next
        SelectQuietly(f, node)
        f.TXTFileName.Text = node.Text
        ' The root node's text is the lesson folder's name, so this gives the file's path under
        ' Lessons.
        f.TXTFilePath.Text = Root & "\" & node.FullPath
        ' The folder is cut from the first 11 characters of the full path. For
        ' "儿童学习乐园\自定义\我的歌.swf" the first 11 are "儿童学习乐园\自定义\", whose last 5 are "\自定义\", the value
        ' other tests set by hand.
        f.TXTFileName2.Text = Strings.Right(Strings.Left(node.FullPath, 11), 5)
        Return node
    End Function

    Private Shared Function SavedNames() As String
        Return IO.File.ReadAllText(Root & "\Common\EtxxlyPlay.xml")
    End Function

    <Fact>
    Public Sub ClickingACustomFileInTheTreePlaysItAndAllowsDeletingIt()
        Dim movie As String = Swf("自定义\我的.swf", 50)
        Dim f As FrmMain = NewMain()
        Dim root As TreeNode = FillTree(f)
        ' Setting SelectedNode here does raise AfterSelect, which plays the custom file;
        ' root.Nodes(0) is the only folder, 自定义.
        f.TreeView1.SelectedNode = root.Nodes(0).Nodes(0)

        Assert.Equal(movie, f.AxShockwaveFlash1.Movie)
        Assert.Equal(4, f.AxShockwaveFlash1.ReadyState)
        Assert.True(f.AxShockwaveFlash1.Visible And f.Menu删除.Enabled And f.MenuC删除.Enabled And f.TBut删除.Enabled)
        Assert.StartsWith("正在播放：我的.swf", f.StatusBar1.Panels(1).Text)
        Pump(300)
        ' After 300 ms the movie has moved past frame 0, so it is really playing.
        Assert.True(f.AxShockwaveFlash1.FrameNum > 0)
    End Sub

    <Fact>
    Public Sub OnlySongsPoemsIdiomsAndStoriesOfBeiwaJoinThePlaylistOnce()
        Dim song As String = Swf("贝瓦儿歌\小星星.swf", 50)
        Swf("贝瓦动画\小熊.swf", 50)
        Swf("自定义\我的歌.swf", 50)
        Dim f As FrmMain = NewMain()
        Pick(f, "贝瓦儿歌\小星星.swf")
        f.ButPlayAdd.PerformClick()
        ' The second add of the same song must not create a duplicate.
        f.ButPlayAdd.PerformClick()
        Pick(f, "贝瓦动画\小熊.swf")
        ' Files from the 贝瓦动画 folder and from the custom folder are expected to be left out of the
        ' playlist.
        f.StripMenuAdd.PerformClick()
        Pick(f, "自定义\我的歌.swf")
        f.ButPlayAdd.PerformClick()

        Assert.Equal({"小星星.swf"}, f.ListBox1.Items.Cast(Of String).ToArray())
        ' The path list holds the full path, matching the name list item by item.
        Assert.Equal({song}, f.ListBox2.Items.Cast(Of String).ToArray())
    End Sub

    <Fact>
    Public Sub PlaylistIsSavedReloadedDeletedAndCleared()
        Swf("贝瓦儿歌\小星星.swf", 50)
        Swf("贝瓦古诗\静夜思.swf", 50)
        Dim f As FrmMain = NewMain()
        Pick(f, "贝瓦儿歌\小星星.swf")
        f.ButPlayAdd.PerformClick()
        Pick(f, "贝瓦古诗\静夜思.swf")
        f.ButPlayAdd.PerformClick()

        ' Reloading from the saved file shows that the added items were written in order.
        f.PlayList()
        Assert.Equal({"小星星.swf", "静夜思.swf"}, f.ListBox1.Items.Cast(Of String).ToArray())
        Assert.Equal(Lessons & "贝瓦古诗\静夜思.swf", f.ListBox2.Items(1))

        f.ListBox1.SelectedIndex = 0
        f.MenuPlayDel.PerformClick()
        ' Deleting the selected item rewrites the saved file, so the reload and the file contents
        ' both lack it.
        f.PlayList()
        Assert.Equal({"静夜思.swf"}, f.ListBox1.Items.Cast(Of String).ToArray())
        Assert.DoesNotContain("小星星", SavedNames())

        f.MenuPlayADel.PerformClick()
        Assert.Equal(0, f.ListBox1.Items.Count)
        ' Clearing the whole list removes both playlist files, so a reload leaves both lists
        ' empty.
        Assert.False(IO.File.Exists(Root & "\Common\EtxxlyPlay.xml") Or IO.File.Exists(Root & "\Common\EtxxlyPlayB.xml"))
        f.PlayList()
        Assert.Equal(0, f.ListBox2.Items.Count)

        Pick(f, "贝瓦儿歌\小星星.swf")
        f.ButPlayAdd.PerformClick()
        f.ListBox1.SelectedIndex = 0
        ' ButPlayDel is expected to delete the selected entry just as MenuPlayDel does.
        f.ButPlayDel.PerformClick()
        f.PlayList()
        Assert.Equal(0, f.ListBox1.Items.Count)
    End Sub

    <Fact>
    Public Sub ClickingAPlaylistItemPlaysItAndAMissingFileIsReportedAndDropped()
        Dim mine As String = Swf("自定义\我的歌.swf", 50)
        Dim f As FrmMain = NewMain()
        f.ListBox1.Items.AddRange({"我的歌.swf", "没了.swf"})
        f.ListBox2.Items.AddRange({mine, Lessons & "自定义\没了.swf"})
        ' The folder field is set as Pick would set it for the custom folder.
        f.TXTFileName2.Text = "\自定义\"

        f.ListBox1.SelectedIndex = 0
        ' A single click plays the selected item's path from ListBox2.
        Raise(f.ListBox1, "OnClick", EventArgs.Empty)
        Assert.Equal(mine, f.AxShockwaveFlash1.Movie)

        f.ListBox1.SelectedIndex = 1
        ' Double-clicking a missing file shows one message box, which Answering closes. The entry
        ' is then dropped from both lists and from the saved file, and the remaining item is kept.
        Dim seen = Answering(Sub() Raise(f.ListBox1, "OnDoubleClick", EventArgs.Empty))
        Assert.Equal({" 播放文件不存在"}, seen)
        Assert.Equal({"我的歌.swf"}, f.ListBox1.Items.Cast(Of String).ToArray())
        Assert.Equal({mine}, f.ListBox2.Items.Cast(Of String).ToArray())
        Assert.Contains("我的歌.swf", SavedNames())
    End Sub

    <Fact>
    Public Sub Timer1ShowsProgressOfASingleSongAndStopsForOtherFiles()
        Dim f As FrmMain = NewMain()
        f.AxShockwaveFlash1.Movie = Swf("自定义\儿歌.swf", 300)
        ' The movie has 300 frames and is sent to frame 120.
        f.AxShockwaveFlash1.GotoFrame(120)
        f.TXTFilePath.Text = f.AxShockwaveFlash1.Movie
        f.Timer1.Enabled = True
        CallPrivate(f, "Timer1_Tick", f, EventArgs.Empty)
        ' The bar's maximum is expected to be the 300 frames less 10, and its value the current
        ' frame.
        Assert.Equal(290, f.ProgressBar1.Maximum)
        Assert.Equal(120, f.ProgressBar1.Value)
        ' While the loaded movie is the file in TXTFilePath, looping is switched on.
        Assert.True(f.AxShockwaveFlash1.Loop)

        f.TXTFilePath.Text = Swf("自定义\动画.swf", 300)
        CallPrivate(f, "Timer1_Tick", f, EventArgs.Empty)
        ' With TXTFilePath naming a different file from the loaded movie, the tick turns looping
        ' off and stops Timer1.
        Assert.False(f.AxShockwaveFlash1.Loop Or f.Timer1.Enabled)
    End Sub

    <Fact>
    Public Sub Timer1MovesToTheNextOrARandomItemNearTheEnd()
        Dim paths As String() = {Swf("自定义\一.swf", 100), Swf("自定义\二.swf", 100)}
        Dim f As FrmMain = NewMain()
        f.ListBox1.Items.AddRange({"一.swf", "二.swf"})
        f.ListBox2.Items.AddRange(paths)
        f.TXTFileName2.Text = "\自定义\"
        f.ListBox1.SelectedIndex = 1
        f.AxShockwaveFlash1.Movie = paths(1)
        f.AxShockwaveFlash1.GotoFrame(75)
        ' At frame 75 of a 100-frame movie, the tick only updates the progress and keeps the
        ' selection.
        CallPrivate(f, "Timer1_Tick", f, EventArgs.Empty)
        Assert.Equal(1, f.ListBox1.SelectedIndex)
        Assert.Equal(75, f.ProgressBar1.Value)

        f.AxShockwaveFlash1.GotoFrame(76)
        CallPrivate(f, "Timer1_Tick", f, EventArgs.Empty)
        ' At frame 76 the tick moves past the last item back to item 0 and loads its path.
        Assert.Equal(0, f.ListBox1.SelectedIndex)
        Assert.Equal(paths(0), f.AxShockwaveFlash1.Movie)
        Pump(300)
        Assert.True(f.AxShockwaveFlash1.FrameNum > 0)

        ' Random mode is switched on, so the tick picks some item and loads its path from frame 0.
        f.Menu随机.PerformClick()
        f.AxShockwaveFlash1.GotoFrame(80)
        CallPrivate(f, "Timer1_Tick", f, EventArgs.Empty)
        Assert.InRange(f.ListBox1.SelectedIndex, 0, 1)
        Assert.Equal(f.ListBox2.Items(f.ListBox1.SelectedIndex), f.AxShockwaveFlash1.Movie)
        Assert.Equal(0, f.AxShockwaveFlash1.FrameNum)

        ' A second click turns random mode off again.
        f.Menu随机.PerformClick()
        f.ListBox1.SelectedIndex = 0
        f.AxShockwaveFlash1.GotoFrame(95)
        CallPrivate(f, "Timer1_Tick", f, EventArgs.Empty)
        ' At frame 95 the tick moves from item 0 to the next item.
        Assert.Equal(1, f.ListBox1.SelectedIndex)
        f.AxShockwaveFlash1.Movie = Swf("自定义\短.swf", 5)
        CallPrivate(f, "Timer1_Tick", f, EventArgs.Empty)
        ' At frame 0 of a 5-frame movie the tick already advances, wrapping from the last item to
        ' the first.
        Assert.Equal(0, f.ListBox1.SelectedIndex)
    End Sub

    <Fact>
    Public Sub OpenPlaysAnyFlashFile()
        Dim movie As String = Swf("其他\外面.swf", 10)
        Dim f As FrmMain = NewMain()
        ' ChooseFile types the path with forward slashes, and the player keeps the path in that
        ' form.
        Answering(Sub() f.MenuC打开.PerformClick(), ChooseFile(f.OpenFileDialog1, movie))
        Assert.Equal(movie.Replace("\", "/"), f.AxShockwaveFlash1.Movie)
        Assert.Equal(4, f.AxShockwaveFlash1.ReadyState)
        Assert.Equal("正在播放：外面.swf", f.StatusBar1.Panels(1).Text)
    End Sub

    <Fact>
    Public Sub AddCopiesIntoCustomAsksBeforeReplacingAndDeleteRemovesIt()
        ' The source is outside the lesson folder and holds only the three header letters.
        Dim source As String = Path.Combine(Path.GetTempPath(), "外面.swf")
        IO.File.WriteAllText(source, "FWS")
        Dim f As FrmMain = NewMain()
        Dim target As String = Lessons & "自定义\外面.swf"
        Dim seen = Answering(Sub() ClickToolBar(f, f.TBut添加), ChooseFile(f.OpenFileDialog1, source))
        ' The first window is the file dialog's title, and the second is the success message for
        ' copying the file into 自定义.
        Assert.Equal({"添加Flash文件", "外面.swf 文件成功添加到 [自定义] 目录!"}, seen)
        Assert.True(IO.File.Exists(target))
        ' Adding the same file again asks before replacing it. The Yes answer leads to a third
        ' window, which Answering closes.
        seen = Answering(Sub() f.Menu添加.PerformClick(), ChooseFile(f.OpenFileDialog1, source), Press(DialogResult.Yes))
        Assert.Equal("外面.swf 文件已存在,是否要替换已有文件?", seen(1))
        Assert.Equal(3, seen.Count)
        Pump(300)
        ' The path runs root, then 自定义, then the copied file. The pump first lets the tree
        ' refresh.
        Assert.Equal("外面.swf", f.TreeView1.Nodes(0).Nodes(0).Nodes(0).Text)
        f.TreeView1.SelectedNode = f.TreeView1.Nodes(0).Nodes(0).Nodes(0)
        ' Opening the outside file makes it the one playing, so the following delete is expected
        ' to ask nothing and to leave the source in place.
        Answering(Sub() f.Menu打开.PerformClick(), ChooseFile(f.OpenFileDialog1, source))
        seen = Answering(Sub() f.Menu删除.PerformClick(), Press(DialogResult.Yes))
        Assert.Empty(seen)
        Assert.True(IO.File.Exists(source))

        ' The fields are set as for the copied custom lesson, and delete is enabled by hand, so
        ' the next delete targets the copy.
        f.TXTFileName.Text = "外面.swf"
        f.TXTFilePath.Text = target
        f.TXTFileName2.Text = "\自定义\"
        f.Menu删除.Enabled = True
        seen = Answering(Sub() f.Menu删除.PerformClick(), Press(DialogResult.Yes))
        Assert.Equal({"确实要删除 外面.swf 文件吗？"}, seen)
        ' After the confirmation, the copy is removed and both delete controls are disabled.
        Assert.False(IO.File.Exists(target) Or f.Menu删除.Enabled Or f.TBut删除.Enabled)
        Pump(300)
        IO.File.Delete(source)
    End Sub

    <Fact>
    Public Sub PlaybackMenusActOnTheVisiblePlayer()
        Dim f As FrmMain = NewMain()
        f.AxShockwaveFlash1.Visible = False
        f.AxShockwaveFlash2.Visible = True
        f.AxShockwaveFlash2.Movie = Swf("自定义\二.swf", 100)

        ' The second player is the visible one, so every playback item below acts on it. The first
        ' click starts it, and the tray twin's caption becomes the pause label.
        f.Menu播暂.PerformClick()
        Assert.Equal("暂停(&P)", f.MenuC播暂.Text)
        Pump(300)
        f.Menu播暂.PerformClick()
        Dim paused As Integer = f.AxShockwaveFlash2.FrameNum
        Assert.True(paused > 0)
        Pump(200)
        Assert.Equal(paused, f.AxShockwaveFlash2.FrameNum)
        f.Menu前进.PerformClick()
        f.Menu前进.PerformClick()
        f.Menu后退.PerformClick()
        ' Two steps forward and one back leave the paused frame plus one.
        Assert.Equal(paused + 1, f.AxShockwaveFlash2.FrameNum)
        f.Menu播暂.PerformClick()
        f.Menu停止.PerformClick()
        ' Stop rewinds to frame 0 and resets the caption to the combined play/pause label. Frame 0
        ' is still shown after 200 ms, so playback stays stopped.
        Assert.Equal(0, f.AxShockwaveFlash2.FrameNum)
        Assert.Equal("播放\暂停(&P)", f.Menu播暂.Text)
        Pump(200)
        Assert.Equal(0, f.AxShockwaveFlash2.FrameNum)
    End Sub

    <Fact>
    Public Sub VolumeStepsAreCappedAtFullAndFlooredAt5535()
        Dim f As FrmMain = NewMain()
        Dim l, r As Integer
        ' The WaveOut stub starts at &HFFFFFFFF, so each 16-bit channel already reads 65535.
        ' Raising the volume keeps it at 65535 and reports 100%.
        f.MenuVA.PerformClick()
        f.Getlr(l, r)
        Assert.Equal(65535, l)
        Assert.Equal("当前音量100%", f.TButVA.ToolTipText)
        Dim levels As New List(Of Integer)
        For i As Integer = 1 To 6
            ClickToolBar(f, f.TButVB)
            f.Getlr(l, r)
            levels.Add(l)
        Next
        ' Each step lowers the volume by 10000, from 65535 down to 5535, and the sixth step
        ' reaches the floor.
        Assert.Equal({55535, 45535, 35535, 25535, 15535, 5535}, levels)
        Assert.Equal("当前音量5%", f.TButVB.ToolTipText)
        f.MenuCVA.PerformClick()
        f.Getlr(l, r)
        ' One step up from 5535 gives 15535, applied equally to both channels.
        Assert.Equal(15535, l)
        Assert.Equal(l, r)
        Assert.Equal("增加音量20%", f.TButVA.ToolTipText)

        ' Both channels are packed in one value: &H8000800 holds &H800 in its low word, the one
        ' Getlr reports as left.
        waveOutSetVolume(-1, &H8000800)
        f.Getlr(l, r)
        Assert.Equal(&H800, l)
    End Sub

    <Fact>
    Public Sub LessonsOfAnyLengthAreDecryptedWhole()
        Dim plain(4095) As Byte
        Dim key As Byte() = {1, 2, 3, 4, 5, 6, 7, 8}
        Dim source As String = Path.GetTempFileName(), target As String = Path.GetTempFileName()
        Using des As New Security.Cryptography.DESCryptoServiceProvider()
            ' 4096 zero bytes are encrypted with the same bytes as key and IV. The default PKCS7
            ' padding adds a full 8-byte block, so the file holds 4104 bytes.
            IO.File.WriteAllBytes(source, des.CreateEncryptor(key, key).TransformFinalBlock(plain, 0, plain.Length))
        End Using
        Dim f As FrmMain = NewMain()
        CallPrivate(f, "DecryptData", source, target, key, key)
        ' DecryptData must strip the padding and write back exactly the 4096 original bytes.
        Assert.Equal(plain, IO.File.ReadAllBytes(target))
        IO.File.Delete(source)
        IO.File.Delete(target)
    End Sub
End Class
