Imports System.Runtime.CompilerServices
Imports System.IO
Imports System.Security.Cryptography

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Node whose text the tooltip now shows; MouseMove compares against it so the tip is not reset
    ''' while the pointer stays on one node.
    ''' </summary>
    Private tmpTreeNode As TreeNode
    ''' <summary>
    ''' One tooltip serves the whole tree, and its text is swapped as the pointer moves between
    ''' nodes.
    ''' </summary>
    Private mTreeViewToolTip As New ToolTip

    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar

#Region "生成TreeView"
    ''' <summary>
    ''' Rebuilds the tree from the 儿童学习乐园 folder under the startup path. The root node's text is
    ''' that folder's name, which AfterSelect relies on, because StartupPath plus a node's FullPath
    ''' then gives the file's real path. Nodes are created through Invoke, so the tree is changed on
    ''' the form's own thread whichever thread runs this.
    ''' </summary>
    Private Sub OpenBrower()
        TreeView1.Nodes.Clear()
        Me.SuspendLayout()
        Dim node As TreeNode
        node = Me.Invoke(New AddTreeNodeHandler(AddressOf AddFileToTreeview), New Object() {"儿童学习乐园"})
        AddFile(New DirectoryInfo(System.Windows.Forms.Application.StartupPath & "\儿童学习乐园\"), node)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Walks one folder depth-first: each subfolder gets a node and is filled completely before the
    ''' next one, then this folder's .swf files are added, so under every node folders come before
    ''' files. A folder with no .swf files anywhere below it still gets its node.
    ''' </summary>
    Private Sub AddFile(ByVal dirPath As DirectoryInfo, ByVal node As TreeNode)
        Dim idir As Integer
        Dim ifile As Integer
        Dim dirNode As TreeNode
        Dim dirs As DirectoryInfo
        Dim dir_list As DirectoryInfo()
        Dim file_list As FileInfo()
        Dim iHandle As AddFileHandler = AddressOf AddFileToTreeNode
        dir_list = dirPath.GetDirectories
        For idir = 0 To dir_list.Length - 1
            dirs = dir_list(idir)
            dirNode = Invoke(iHandle, New Object() {dirs.Name, CLASSIO.Directory, node})
            AddFile(dirs, dirNode)
        Next idir
        ' Only .swf files are listed; other files in the folder are left out of the tree.
        file_list = dirPath.GetFiles("*.swf")
        For ifile = 0 To file_list.Length - 1
            Invoke(iHandle, New Object() {file_list(ifile).Name, CLASSIO.File, node})
        Next ifile
    End Sub

    Private Function AddFileToTreeNode(ByVal str As String, ByVal cls As CLASSIO, ByVal node As TreeNode) As TreeNode
        Dim node_child As New TreeNode(str)
        ' The CLASSIO value is used directly as the index into the tree's image list, so Directory
        ' and File pick images by position.
        node_child.ImageIndex = cls
        node.Nodes.Add(node_child)
        ' The selected image is the same, so a node's icon does not change when it is selected.
        node_child.SelectedImageIndex = node_child.ImageIndex
        Return node_child
    End Function

    Private Function AddFileToTreeview(ByVal str As String) As TreeNode
        Dim node As New TreeNode(str)
        TreeView1.Nodes.Add(node)
        Return node
    End Function

    ''' <summary>
    ''' Shows the text of the node under the pointer as a tooltip. GetNodeAt hits a whole row, so
    ''' the Bounds test clears the tip when the pointer is beside the text rather than on it.
    ''' </summary>
    Private Sub TreeView1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TreeView1.MouseMove
        Dim node As TreeNode = Me.TreeView1.GetNodeAt(e.X, e.Y)
        If node Is Nothing Then
            Me.mTreeViewToolTip.SetToolTip(Me.TreeView1, Nothing)
            tmpTreeNode = Nothing
        ElseIf node.Bounds.Right < e.X OrElse node.Bounds.Left > e.X Then
            Me.mTreeViewToolTip.SetToolTip(Me.TreeView1, Nothing)
            tmpTreeNode = Nothing
        Else
            ' Setting the tip again for the same node would restart its delay, so moves within one
            ' node are ignored.
            If node Is tmpTreeNode Then Return

            Me.mTreeViewToolTip.AutomaticDelay = 500
            Me.mTreeViewToolTip.SetToolTip(Me.TreeView1, node.Text)
            tmpTreeNode = node
        End If
    End Sub

    ''' <summary>
    ''' Plays the node just selected. With the default backslash separator, a file a.swf in folder
    ''' Songs gives TXTFilePath = StartupPath\儿童学习乐园\Songs\a.swf, while a folder node fails the .swf
    ''' test in FlashPlay and only changes the status hint.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Try
            ' Timer1 is stopped before the new file loads; FlashPlay turns it back on only for
            ' looping category files.
            Me.Timer1.Enabled = False
            ' Panel 0 carries the retry hint until Timer2 next writes its own tips there.
            Me.StatusBar1.Panels(0).Text = "*出现播放错误，请重复点击资源列表所选项"
            Me.TXTFileName.Text = e.Node.Text
            Me.TXTFilePath.Text = System.Windows.Forms.Application.StartupPath & "\" & Me.TreeView1.SelectedNode.FullPath
            ' Characters 7 to 11 of the path are taken, the first folder under the six-character
            ' root together with its separators. For 儿童学习乐园\自定义\x.swf, Left 11 gives 儿童学习乐园\自定义\
            ' and Right 5 gives \自定义\, the value FlashPlay tests for.
            Me.TXTFileName2.Text = Strings.Right(Strings.Left(Me.TreeView1.SelectedNode.FullPath, 11), 5)
            FlashPlay()
        Catch ex As Exception
            ' Any failure while loading leaves the selection as it is, with no message.
            Return
        End Try
    End Sub

#End Region

#Region "双击播放"

    ''' <summary>
    ''' Adds the node to the playlist through ButPlayAdd, loads it as AfterSelect does, then starts
    ''' whichever player FlashPlay left visible.
    ''' </summary>
    Private Sub TreeView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.DoubleClick
        Me.ButPlayAdd.PerformClick()
        Try
            Me.Timer1.Enabled = False
            Me.StatusBar1.Panels(0).Text = "*出现播放错误，请重复点击资源列表所选项"
            Me.TXTFileName.Text = Me.TreeView1.SelectedNode.Text
            Me.TXTFilePath.Text = System.Windows.Forms.Application.StartupPath & "\" & Me.TreeView1.SelectedNode.FullPath
            Me.TXTFileName2.Text = Strings.Right(Strings.Left(Me.TreeView1.SelectedNode.FullPath, 11), 5)
            FlashPlay()
            If Me.AxShockwaveFlash1.Visible Then
                Me.AxShockwaveFlash1.Play()
            Else
                Me.AxShockwaveFlash2.Play()
            End If
        Catch ex As Exception
            Return
        End Try
    End Sub

#End Region

#Region "播放flash"

    ''' <summary>
    ''' Loads the file in TXTFilePath into one of the two Flash players. Files under \自定义\ play
    ''' straight from their path on player 1 and enable the delete commands. Any other file is first
    ''' decrypted by JM into a temporary copy, which plays on player 2 if the path contains 贝瓦 and
    ''' on player 1 otherwise. Paths containing one of four category words loop and start Timer1 for
    ''' the progress bar; every error is swallowed.
    ''' </summary>
    Public Sub FlashPlay()
        Try
            Me.Timer1.Enabled = False
            Me.ProgressBar1.Value = 0
            ' A folder path never ends in .swf, so selecting a folder only updates the hint.
            If Strings.Right(Me.TXTFilePath.Text, 4) = ".swf" Then
                Me.AxShockwaveFlash1.Visible = True
                Me.AxShockwaveFlash2.Visible = False
                Me.AxShockwaveFlash1.Movie = System.Windows.Forms.Application.StartupPath & "\EtxxlyTea.dll"
                Me.AxShockwaveFlash2.Movie = System.Windows.Forms.Application.StartupPath & "\EtxxlyTea.dll"
                ' The playlist handlers do not set TXTFileName2, so a playlist item is tested
                ' against the value left by the last tree selection.
                If Me.TXTFileName2.Text = "\自定义\" Then
                    Me.AxShockwaveFlash1.Update()
                    Me.AxShockwaveFlash1.BGColor = 0
                    Me.AxShockwaveFlash1.Movie = Me.TXTFilePath.Text
                    Me.StatusBar1.Panels(1).Text = "正在播放：" & Path.GetFileName(Me.TXTFileName.Text) & " *** 提示：若出现停滞，请点击菜单栏播放按钮"
                    Me.Menu删除.Enabled = True
                    Me.MenuC删除.Enabled = True
                    Me.TBut删除.Enabled = True
                Else
                    ' JM writes the decrypted copy and puts its path in TXTFilePathTemp, which the
                    ' player then loads.
                    JM()
                    If Me.TXTFilePath.Text.IndexOf("贝瓦") >= 0 Then
                        Me.StatusBar1.Panels(1).Text = "正在播放：" & Path.GetFileName(Me.TXTFileName.Text) & " *** 提示：若出现停滞，请点击菜单栏播放按钮"
                        Me.AxShockwaveFlash1.Visible = False
                        Me.AxShockwaveFlash2.Visible = True
                        Me.AxShockwaveFlash2.Refresh()
                        Me.AxShockwaveFlash2.Update()
                        Me.AxShockwaveFlash2.BGColor = 0
                        Me.AxShockwaveFlash2.Movie = Me.TXTFilePathTemp.Text
                        ' The same four-word test is repeated in Timer1_Tick, which keeps the
                        ' progress bar and looping for these files.
                        If Me.TXTFilePath.Text.IndexOf("歌") >= 0 Or Me.TXTFilePath.Text.IndexOf("诗") >= 0 Or Me.TXTFilePath.Text.IndexOf("成语") >= 0 Or Me.TXTFilePath.Text.IndexOf("故事") >= 0 Then
                            Me.AxShockwaveFlash2.Loop = True
                            Me.AxShockwaveFlash2.Play()
                            Me.Timer1.Enabled = True
                        Else
                            Me.AxShockwaveFlash2.Loop = False
                        End If
                    Else
                        Me.StatusBar1.Panels(1).Text = "正在播放：" & Path.GetFileName(Me.TXTFileName.Text) & " *** 提示：若出现停滞，请点击菜单栏播放按钮"
                        Me.AxShockwaveFlash1.Visible = True
                        Me.AxShockwaveFlash2.Visible = False
                        Me.AxShockwaveFlash1.Refresh()
                        Me.AxShockwaveFlash1.Update()
                        Me.AxShockwaveFlash1.Loop = False
                        Me.AxShockwaveFlash1.BGColor = 0
                        Me.AxShockwaveFlash1.Movie = Me.TXTFilePathTemp.Text
                        If Me.TXTFilePath.Text.IndexOf("歌") >= 0 Or Me.TXTFilePath.Text.IndexOf("诗") >= 0 Or Me.TXTFilePath.Text.IndexOf("成语") >= 0 Or Me.TXTFilePath.Text.IndexOf("故事") >= 0 Then
                            Me.AxShockwaveFlash1.Loop = True
                            Me.AxShockwaveFlash1.Play()
                            Me.Timer1.Enabled = True
                        Else
                            Me.AxShockwaveFlash1.Loop = False
                        End If
                    End If
                    ' The delete commands stay enabled only while a \自定义\ file is loaded.
                    Me.Menu删除.Enabled = False
                    Me.MenuC删除.Enabled = False
                    Me.TBut删除.Enabled = False
                End If
            Else
                Me.StatusBar1.Panels(1).Text = "提示：点击左侧资源列表则可播放 *** 出现停滞时，请点击菜单栏播放按钮"
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "防人为中断"

    ''' <summary>
    ''' Decrypts the file in TXTFilePath into one of three rotating files under Common\SDK and
    ''' stores the chosen name in TXTFilePathTemp for the players.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)> _
    Public Sub JM()
        Try
            Dim pStrLine As String, pStrtxtformated As String
            Dim strLine As String
            Dim i As Integer
            Dim strC As String
            Dim tra As String, trb As String, trc As String
            Dim f1 As FileInfo, f2 As FileInfo, f3 As FileInfo
            pStrLine = "KEY_HERE"
            pStrtxtformated = "IV_PLACEHOLDER"
            strLine = Me.TXTFilePath.Text
            tra = System.Windows.Forms.Application.StartupPath & "\Common\SDK\EtxxlyTea.dll"
            trb = System.Windows.Forms.Application.StartupPath & "\Common\SDK\EtxxlyTeb.dll"
            trc = System.Windows.Forms.Application.StartupPath & "\Common\SDK\EtxxlyTec.dll"
            f1 = New FileInfo(tra)
            f2 = New FileInfo(trb)
            f3 = New FileInfo(trc)
            strC = tra
            ' Which files exist picks the output: none, all three, only Teb or only Tec gives Tea;
            ' only Tea gives Teb; Tea and Teb give Tec and delete Tea; Teb and Tec give Tea and
            ' delete Teb; Tea and Tec give Teb and delete Tec. Starting from none this cycles Tea,
            ' Teb, Tec, Tea, so each call writes a different file from the one before and two
            ' copies at most remain.
            If Not f1.Exists And Not f2.Exists And Not f3.Exists Then
                strC = tra
            ElseIf f1.Exists And Not f2.Exists And Not f3.Exists Then
                strC = trb
            ElseIf f1.Exists And f2.Exists And Not f3.Exists Then
                strC = trc
                Kill(tra)
            ElseIf Not f1.Exists And f2.Exists And f3.Exists Then
                strC = tra
                Kill(trb)
            ElseIf f1.Exists And Not f2.Exists And f3.Exists Then
                strC = trb
                Kill(trc)
            End If
            ' A source of AxInterServeret.dll in the startup path is first copied over Tea and
            ' decrypted from there into EtxxlyTee.dll, outside the rotation.
            If strLine = System.Windows.Forms.Application.StartupPath & "\AxInterServeret.dll" Then
                FileCopy(strLine, tra)
                strLine = tra
                strC = System.Windows.Forms.Application.StartupPath & "\Common\SDK\EtxxlyTee.dll"
            End If
            ' Key and IV bytes come one per character, each from Val of that single character. DES
            ' takes only an 8-byte key and an 8-byte IV, so each string must be 8 characters long.
            Dim pArrCollection(Len(pStrLine) - 1) As Byte
            Dim pArrformated(Len(pStrtxtformated) - 1) As Byte
            For i = 0 To Len(pStrLine) - 1
                pArrCollection(i) = Val(Mid$(pStrLine, i + 1, 1))
            Next
            For i = 0 To Len(pStrtxtformated) - 1
                pArrformated(i) = Val(Mid$(pStrtxtformated, i + 1, 1))
            Next

            DecryptData(strLine, strC, pArrCollection, pArrformated)
            Me.TXTFilePathTemp.Text = strC
        Catch ex As Exception
            ' Any failure, such as a missing source file, shows the install message and ends the
            ' whole process.
            MessageBox.Show(" 此资源文件错误!请正确安装《儿童学习乐园》。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End Try
    End Sub
    ''' <summary>
    ''' Streams inName through a DES decryptor into outName in 4096-byte chunks. OpenOrCreate keeps
    ''' an existing file's bytes, hence SetLength(0) before writing.
    ''' </summary>
    Private Sub DecryptData(ByVal inName As String, ByVal outName As String, ByVal desKey() As Byte, ByVal desIV() As Byte)
        Dim FSin As New FileStream(inName, FileMode.Open, FileAccess.Read)
        Dim FSout As New FileStream(outName, FileMode.OpenOrCreate, FileAccess.Write)
        FSout.SetLength(0)
        ' Bounds 0 to 4096 give 4097 bytes, of which only the first 4096 are used.
        Dim byteIn(4096) As Byte
        Dim read As Long = 0
        Dim outLenght As Long = FSin.Length
        Dim curency As Integer
        Dim Des As New DESCryptoServiceProvider()
        Dim desencrypt As CryptoStream = New CryptoStream(FSout, Des.CreateDecryptor(desKey, desIV), CryptoStreamMode.Write)
        While read < outLenght
            curency = FSin.Read(byteIn, 0, 4096)
            desencrypt.Write(byteIn, 0, curency)
            ' BlockSize is in bits (64) and / is floating division, so curency / 64 * 64 equals
            ' curency. A 10000-byte file is read as 4096, 4096 and 1808 bytes, and the loop stops
            ' at 10000.
            read = Convert.ToInt32(read + curency / Des.BlockSize * Des.BlockSize)
        End While
        Des.Clear()
        ' Closing the CryptoStream decrypts the final block and closes FSout with it; the output
        ' is incomplete before this.
        desencrypt.Close()
        FSin.Close()
        FSout.Close()
    End Sub

#End Region

#Region "Flash试用注册"

    ''' <summary>
    ''' Trial check kept in marker files in the system IME folder. On a first run, with neither
    ''' ServeretInter.dll nor AxInterServeret.dll present, today's day number is encrypted into
    ''' TXTFilePath and copied to both markers. Later runs decrypt AxInterServeret.dll and allow 20
    ''' days from that number. Any other pattern of files, or a date outside the window, shows the
    ''' expiry message, opens Frm注册 and closes this form.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)> _
    Public Sub RW()
        Dim str As String = Environment.SystemDirectory & "\IME"
        Dim file As DirectoryInfo = New DirectoryInfo(str)
        Dim f1 As FileInfo
        If Not (file.Exists) Then
            file.Create()
        End If
        str = Environment.SystemDirectory & "\IME\ServeretInter.dll"
        f1 = New FileInfo(str)
        If Not f1.Exists Then
            str = Environment.SystemDirectory & "\IME\AxInterServeret.dll"
            f1 = New FileInfo(str)
            If Not f1.Exists Then
                Dim xx As Integer, xxx As Integer
                Dim sr As StreamReader
                Dim strLine As String

                ' TXTFilePath must already name the encrypted seed file here, because JM decrypts
                ' it into TXTFilePathTemp.
                JM()
                Try
                    sr = System.IO.File.OpenText(Me.TXTFilePathTemp.Text)
                    strLine = sr.ReadLine()
                    sr.Close()
                    xx = Len(strLine)
                    ' The line is read as 32 copies of one value, so its length / 32 gives the
                    ' length of one copy; a 192-character line yields its first 6 characters.
                    xxx = Int32.Parse(xx.ToString()) / 32
                    strLine = Strings.Left(strLine, xxx)
                    If strLine = "ETXXLY" Then
                        Dim sao As Date
                        Dim s4 As Double
                        sao = Format(DateTime.Now, "yyyy/MM/dd")
                        ' Formatting to a date string and converting back drops the time, so
                        ' ToOADate gives a whole day number.
                        s4 = sao.ToOADate
                        strLine = s4.ToString()
                        ' Five doublings give 32 copies: a 5-digit value such as 12345 becomes 160
                        ' characters, and 160 / 32 = 5 recovers it on the next read.
                        For xxx = 0 To 4
                            strLine += strLine
                        Next
                        Dim aswFile As New FileStream(Me.TXTFilePathTemp.Text, FileMode.Create)
                        Dim sw As StreamWriter = New StreamWriter(aswFile)
                        sw.Write(strLine)
                        sw.Close()
                        aswFile.Close()
                        ' JN encrypts the rewritten temp file back over the seed file at
                        ' TXTFilePath, and that file then becomes both markers.
                        JN()
                        FileCopy(Me.TXTFilePath.Text, str)
                        FileCopy(Me.TXTFilePath.Text, Environment.SystemDirectory & "\IME\ServeretInter.dll")
                    Else
                        ' On expiry Frm注册 opens modally with 注册Lab set to No, and this form closes
                        ' once it returns.
                        MessageBox.Show(" 试用期已到，请先进行注册才能使用！如需帮助请与我们联系。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Dim regForm As New Frm注册
                        regForm.注册Lab.Text = "No"
                        regForm.ShowDialog()
                        Me.Close()
                        Exit Sub
                    End If
                Catch ex As Exception
                    ' A read or parse failure ends the process after the message.
                    MessageBox.Show(" 加载文件错误!请正确安装《儿童学习乐园》。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End
                End Try
            Else
                MessageBox.Show(" 试用期已到，请先进行注册才能使用！如需帮助请与我们联系。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Dim regForm As New Frm注册
                regForm.注册Lab.Text = "No"
                regForm.ShowDialog()
                Me.Close()
            End If
        Else
            str = Environment.SystemDirectory & "\IME\AxInterServeret.dll"
            f1 = New FileInfo(str)
            If Not f1.Exists Then
                MessageBox.Show(" 试用期已到，请先进行注册才能使用！如需帮助请与我们联系。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Dim regForm As New Frm注册
                regForm.注册Lab.Text = "No"
                regForm.ShowDialog()
                Me.Close()
                Exit Sub
            End If

            str = Environment.SystemDirectory & "\IME\DataDao.dll"
            f1 = New FileInfo(str)
            If Not f1.Exists Then
                Dim xx As Integer, xxx As Integer, strLine As String
                Dim sr As StreamReader
                Dim X4 As Integer, aoo As Integer
                ' TXTFilePath is pointed at the marker so JM can decrypt it, and it still names
                ' the marker after RW returns.
                Me.TXTFilePath.Text = Environment.SystemDirectory & "\IME\AxInterServeret.dll"
                JM()
                Try
                    sr = System.IO.File.OpenText(Me.TXTFilePathTemp.Text)
                    strLine = sr.ReadLine()
                    sr.Close()
                    xx = Len(strLine)
                    xxx = Int32.Parse(xx.ToString()) / 32
                    strLine = Strings.Left(strLine, xxx)
                    ' X4 is the day number saved on the first run, recovered as one of its 32
                    ' copies.
                    X4 = Int32.Parse(strLine)
                    Dim otoda As Date = Format(DateTime.Now, "yyyy/MM/dd")
                    Dim os4 As Double = otoda.ToOADate
                    aoo = Int32.Parse(os4.ToString())
                    ' Days X4 to X4 + 20 pass: with X4 = 100, days 100 to 120 are accepted, while
                    ' 121 or any day before 100 expires. The copy to DataDao.dll sends every later
                    ' run to the expired branch below.
                    If aoo < X4 Or aoo > (X4 + 20) Then
                        FileCopy(Me.TXTFilePath.Text, Environment.SystemDirectory & "\IME\DataDao.dll")
                        MessageBox.Show(" 试用期已到，请先进行注册才能使用！如需帮助请与我们联系。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Dim regForm As New Frm注册
                        regForm.注册Lab.Text = "No"
                        regForm.ShowDialog()
                        Me.Close()
                        Exit Sub
                    End If
                Catch ex As Exception
                    MessageBox.Show(" 加载文件错误!请正确安装《儿童学习乐园》。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End
                End Try
            Else
                MessageBox.Show(" 试用期已到，请先进行注册才能使用！如需帮助请与我们联系。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Dim regForm As New Frm注册
                regForm.注册Lab.Text = "No"
                regForm.ShowDialog()
                Me.Close()
            End If
        End If
    End Sub

#End Region

#Region "防人为中断2"

    ''' <summary>
    ''' Encrypts TXTFilePathTemp into TXTFilePath with the same key and IV conversion as JM.
    ''' Failures are swallowed, so RW goes on to copy TXTFilePath whether or not this succeeded.
    ''' </summary>
    Public Sub JN()
        Dim i As Integer, strLine As String
        Dim strC As String
        Dim pStrLine As String, pStrtxtformated As String
        Try
            pStrLine = "KEY_HERE"
            pStrtxtformated = "IV_PLACEHOLDER"
            strLine = Me.TXTFilePathTemp.Text
            strC = Me.TXTFilePath.Text
            Dim pArrCollection(Len(pStrLine) - 1) As Byte
            Dim pArrformated(Len(pStrtxtformated) - 1) As Byte
            For i = 0 To Len(pStrLine) - 1
                pArrCollection(i) = Val(Mid$(pStrLine, i + 1, 1))
            Next
            For i = 0 To Len(pStrtxtformated) - 1
                pArrformated(i) = Val(Mid$(pStrtxtformated, i + 1, 1))
            Next
            EncryptData(strLine, strC, pArrCollection, pArrformated)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Encrypts inName into outName through a DES CryptoStream in 4096-byte chunks, truncating
    ''' outName first.
    ''' </summary>
    Private Sub EncryptData(ByVal inName As String, ByVal outName As String, ByVal desKey() As Byte, ByVal desIV() As Byte)
        Dim fileIn As New FileStream(inName, FileMode.Open, FileAccess.Read)
        Dim fileOut As New FileStream(outName, FileMode.OpenOrCreate, FileAccess.Write)

        fileOut.SetLength(0)

        Dim bin(4096) As Byte
        ' The counter starts at 8, so the loop ends once 8 plus the bytes read reaches the length.
        ' A 100-byte file is read in one pass (8 + 100 = 108), while a file of 8 bytes or fewer is
        ' not read at all and gets only the final padding block.
        Dim read As Long = 8
        Dim outLength As Long = fileIn.Length
        Dim linelength As Integer
        Dim Des As New DESCryptoServiceProvider()

        Dim desencrypt As CryptoStream = New CryptoStream(fileOut, Des.CreateEncryptor(desKey, desIV), CryptoStreamMode.Write)

        While read < outLength
            linelength = fileIn.Read(bin, 0, 4096)
            desencrypt.Write(bin, 0, linelength)
            read = Convert.ToInt32(read + linelength / Des.BlockSize * Des.BlockSize)
        End While

        Des.Clear()
        ' Closing writes the padded final block and closes fileOut as well.
        desencrypt.Close()
        fileIn.Close()
        fileOut.Close()
    End Sub

#End Region

End Class
