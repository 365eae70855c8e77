' Player menu handlers for the main form. Volume is read from the wave-out device with Getlr,
' moved up or down in steps of 10000, and written back to both channels. The Add button puts the
' selected tree node into two index-aligned list boxes (display names in ListBox1, full paths in
' ListBox2) and rewrites two XML files from them. Context-menu items call PerformClick on their
' main-menu twins, so each action lives in one handler.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "读取音量的代码"

    ''' <summary>
    ''' Takes the packed 32-bit volume as 8 hex digits. l receives the high-order word and r the
    ''' low-order word. Both are converted back from "&amp;h" strings, and the function always
    ''' returns -1.
    ''' </summary>
    Public Function Getlr(ByRef l As Integer, ByRef r As Integer) As Integer
        Dim v As Integer
        Call waveOutGetVolume(-1, v)
        ' The value is padded to 8 digits so Left takes the high word even when it is zero; for
        ' example, 0x0000FFFF becomes "0000FFFF" and gives l = 0. Right needs no padding because
        ' Hex always yields at least one digit.
        l = "&h" & Strings.Left(Hex(v).PadLeft(8, "0"c), 4)
        r = "&h" & Strings.Right(Hex(v), 4)
        Getlr = -1
    End Function

#End Region

#Region "枚举"

    ''' <summary>
    ''' Marks whether a tree entry is a file or a directory, for the AddFileHandler delegate below.
    ''' </summary>
    Public Enum CLASSIO
        File = 1
        Directory = 0
    End Enum

#End Region

#Region "委托"

    ''' <summary>
    ''' These delegate types let tree nodes be built through Invoke, which keeps that work on the
    ''' form's UI thread.
    ''' </summary>
    Public Delegate Function AddTreeNodeHandler(ByVal str As String) As TreeNode
    Public Delegate Function AddFileHandler(ByVal str As String, ByVal cls As CLASSIO, ByVal Node As TreeNode) As TreeNode

#End Region

#Region " 播放器菜单 "

    '添加
    Private Sub ButPlayAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButPlayAdd.Click '添加
        ' Every failure, including having no selected node, is silently ignored by the outer
        ' Catch.
        Try
            Dim fileName As String = TreeView1.SelectedNode.Text
            ' The custom folder and the two bundled help movies are never added to the playlist.
            If TXTFileName2.Text = "\自定义\" Or fileName = "下载更多资源.swf" Or fileName = "使用说明(必看).swf" Then
            Else
                ' Only .swf paths under a folder containing "贝瓦" and one of the song, poem, idiom
                ' or story keywords can be added.
                If TXTFilePath.Text.IndexOf("贝瓦") >= 0 Then
                    If TXTFilePath.Text.IndexOf("歌") >= 0 Or TXTFilePath.Text.IndexOf("诗") >= 0 Or TXTFilePath.Text.IndexOf("成语") >= 0 Or TXTFilePath.Text.IndexOf("故事") >= 0 Then
                        Dim m, i, num, Y As Integer
                        If Strings.Right(TXTFilePath.Text, 4) = ".swf" Then
                            Y = 0
                            If ListBox1.Items.Count > 0 Then
                                ' The duplicate check compares display names only. A second file
                                ' with the same name in another folder is rejected even though its
                                ' path differs.
                                For i = 0 To ListBox1.Items.Count - 1
                                    If ListBox1.Items.Item(i).ToString = fileName Then
                                        Y = Y + 1
                                        Exit For
                                    End If
                                Next
                                If Y = 0 Then
                                    ListBox1.Items.Add(fileName)
                                    ' The name and its path are added together, so index i in
                                    ' ListBox1 always matches index i in ListBox2.
                                    ListBox2.Items.Add(TXTFilePath.Text)
                                End If
                            Else
                                ListBox1.Items.Add(fileName)
                                ListBox2.Items.Add(TXTFilePath.Text)
                            End If
                            If ListBox1.Items.Count > 0 Then
                                ' The whole list is rewritten on every add rather than appended.
                                ' Passing Nothing as the encoding makes XmlTextWriter write UTF-8.
                                Dim writer1 As XmlTextWriter = New XmlTextWriter(Application.StartupPath & "\Common\EtxxlyPlay.xml", Nothing)
                                Try
                                    writer1.WriteStartDocument()
                                    writer1.Formatting = Formatting.Indented
                                    writer1.WriteStartElement("content")
                                    writer1.WriteStartElement("PlayName")
                                    writer1.WriteAttributeString("Name", "playListName")
                                    For num = 0 To ListBox1.Items.Count - 1
                                        writer1.WriteElementString("player", ListBox1.Items.Item(num).ToString)
                                    Next
                                    writer1.WriteEndElement()
                                    writer1.WriteEndElement()
                                    writer1.WriteEndDocument()
                                    writer1.Close()
                                Catch ex As Exception
                                Finally
                                    If writer1 IsNot Nothing Then writer1.Close()
                                End Try
                            End If
                            If ListBox2.Items.Count > 0 Then
                                ' This second file holds the paths in the same order as the names
                                ' file, so the two can be paired by position when read back.
                                Dim writer2 As XmlTextWriter = New XmlTextWriter(Application.StartupPath & "\Common\EtxxlyPlayB.xml", Nothing)
                                Try
                                    writer2.WriteStartDocument()
                                    writer2.Formatting = Formatting.Indented
                                    writer2.WriteStartElement("content")
                                    writer2.WriteStartElement("PlayName")
                                    writer2.WriteAttributeString("Name", "playListName")
                                    For m = 0 To ListBox1.Items.Count - 1
                                        writer2.WriteElementString("player", ListBox2.Items.Item(m).ToString)
                                    Next
                                    writer2.WriteEndElement()
                                    writer2.WriteEndElement()
                                    writer2.WriteEndDocument()
                                    writer2.Close()
                                Catch ex As Exception
                                Finally
                                    If writer2 IsNot Nothing Then writer2.Close()
                                End Try
                            End If
                        End If

                    End If
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub StripMenuAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StripMenuAdd.Click
        ButPlayAdd.PerformClick()
    End Sub

    '家长
    Private Sub Menu家长_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu家长.Click
        ' Always-on-top is turned off and both "最前" menu items are unchecked so their check marks
        ' stay in line with the form before the parents dialog opens modally.
        Me.TopMost = False
        Menu最前.Checked = False
        MenuC最前.Checked = False
        My.Forms.FrmParents.ShowDialog()
    End Sub

    Private Sub MenuC家长_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuC家长.Click
        Menu家长.PerformClick()
    End Sub

    '音量加
    Private Sub MenuVA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuVA.Click
        Dim l, r As Integer
        Call Getlr(l, r)
        TButVA.ToolTipText = "增加音量20%"
        TButVB.ToolTipText = "减少音量20%"
        ' Raises the level by 10000 while it is below 45535. For example, 40000 becomes 50000. At
        ' 45535 or above it snaps to the 65535 maximum, and the tooltip reports 100%.
        If l < 15535 Then
            l += 10000
        ElseIf l < 45535 Then
            l += 10000
        ElseIf l < 35535 Then
            l += 10000
        ElseIf l < 45535 Then
            l += 10000
        Else
            l = 65535
            TButVA.ToolTipText = "当前音量100%"
        End If
        ' l is set on both channels, the low word and the high word.
        waveOutSetVolume(-1, l Or (l << 16))
    End Sub

    Private Sub MenuCVA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuCVA.Click
        MenuVA.PerformClick()
    End Sub

    '音量减
    Private Sub MenuVB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuVB.Click
        Dim l, r As Integer
        Call Getlr(l, r)
        TButVA.ToolTipText = "增加音量20%"
        TButVB.ToolTipText = "减少音量20%"
        ' Lowers the level by 10000 down to the 5535 floor. For example, 30000 goes to 20000,
        ' while 12000 (not above 15535) is set straight to 5535, and the tooltip reports 5%.
        If l >= 65535 Then
            l -= 10000
        ElseIf l > 45535 Then
            l -= 10000
        ElseIf l > 35535 Then
            l -= 10000
        ElseIf l > 25535 Then
            l -= 10000
        ElseIf l > 15535 Then
            l -= 10000
        Else
            l = 5535
            TButVB.ToolTipText = "当前音量5%"
        End If
        ' The new level is packed into both words, so any difference between the channels is lost
        ' after one step.
        waveOutSetVolume(-1, l Or (l << 16))
    End Sub

    Private Sub MenuCVB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuCVB.Click
        MenuVB.PerformClick()
    End Sub

    '显示A
    Private Sub Menu显示A_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu显示A.Click
        ' Zoom(0) resets both Flash players to their full default view.
        AxShockwaveFlash1.Zoom(0)
        AxShockwaveFlash2.Zoom(0)
    End Sub

    Private Sub MenuC显示A_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuC显示A.Click
        Menu显示A.PerformClick()
    End Sub

    '显示B
    Private Sub Menu显示B_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu显示B.Click
        ' Only the visible player is zoomed; the hidden one is reset, so switching players never
        ' shows a leftover zoom.
        If Me.AxShockwaveFlash1.Visible = True Then
            AxShockwaveFlash1.Zoom(50)
            AxShockwaveFlash2.Zoom(0)
        Else
            AxShockwaveFlash2.Zoom(50)
            AxShockwaveFlash1.Zoom(0)
        End If
    End Sub

    Private Sub MenuC显示B_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuC显示B.Click
        Menu显示B.PerformClick()
    End Sub

#End Region

End Class
