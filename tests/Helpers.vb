Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Lays out the install folder the program reads (Common\ and the lesson folder under
''' Application.StartupPath, the test host's folder here) and removes it again afterwards.
''' </summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Protected Shared ReadOnly Root As String = Application.StartupPath
    Protected Shared ReadOnly Lessons As String = Root & "\儿童学习乐园\"
    Private ReadOnly forms As New List(Of Form)

    Protected Sub New()
        Clean()
        Directory.CreateDirectory(Root & "\Common")
        For Each file As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Common"))
            IO.File.Copy(file, Root & "\Common\" & Path.GetFileName(file))
        Next
    End Sub

    Private Shared Sub Clean()
        For Each folder As String In {Root & "\Common", Lessons}
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Pump(100)
        For Each f As Form In forms
            f.Dispose()
        Next
        Clean()
    End Sub

    ''' <summary>FrmMain as the program builds it, shown, but without its Load (the licence check).</summary>
    Protected Function NewMain() As FrmMain
        Dim f As New FrmMainWithoutLoad()
        forms.Add(f)
        f.Show()
        Return f
    End Function

    Private Class FrmMainWithoutLoad
        Inherits FrmMain

        Protected Overrides Sub OnLoad(e As EventArgs)
        End Sub
    End Class

    ''' <summary>A lesson file under the lesson folder: an SWF header with this many frames at 12 fps.</summary>
    Protected Shared Function Swf(relativePath As String, frames As Integer) As String
        Dim file As String = Lessons & relativePath
        Directory.CreateDirectory(Path.GetDirectoryName(file.Replace("\", "/")))
        IO.File.WriteAllBytes(file, New Byte() {AscW("F"c), AscW("W"c), AscW("S"c), 10, 13, 0, 0, 0, 0, 0, 12, CByte(frames And 255), CByte(frames >> 8)})
        Return file
    End Function

    ''' <summary>Fills the tree as the program does at start.</summary>
    Protected Shared Function FillTree(f As FrmMain) As TreeNode
        CallPrivate(f, "OpenBrower")
        Return f.TreeView1.Nodes(0)
    End Function

    ''' <summary>Selects a node without raising AfterSelect, which would play it.</summary>
    Protected Shared Sub SelectQuietly(f As FrmMain, node As TreeNode)
        Dim tree As TreeView = f.TreeView1
        f.TreeView1 = Nothing
        tree.SelectedNode = node
        f.TreeView1 = tree
    End Sub

    Protected Shared Function CallPrivate(target As Object, name As String, ParamArray args As Object()) As Object
        Try
            Dim type As Type = target.GetType()
            While type.GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public) Is Nothing
                type = type.BaseType
            End While
            Return type.GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>Raises a control's event the way a user's action does, through its On... method.</summary>
    Protected Shared Sub Raise(control As Object, onMethod As String, e As EventArgs)
        CallPrivate(control, onMethod, e)
    End Sub

    Protected Shared Sub ClickToolBar(f As FrmMain, button As ToolBarButton)
        Raise(f.ToolBar1, "OnButtonClick", New ToolBarButtonClickEventArgs(button))
    End Sub

    Protected Shared Sub Pump(milliseconds As Integer)
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < until
    End Sub

    ''' <summary>
    ''' Runs action; each modal window that opens meanwhile is handed to the next answer, which
    ''' fills and closes it (without an answer left, it is closed). Returns the text of each: a
    ''' message box's message, else the window's title.
    ''' </summary>
    Protected Shared Function Answering(action As Action, ParamArray answers As Action(Of Form)()) As List(Of String)
        Dim seen As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Dim watcher As New Timer With {.Interval = 150}
        AddHandler watcher.Tick,
            Sub()
                For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If open.Modal AndAlso open.Visible AndAlso handled.Add(open) Then
                        Dim message As FieldInfo = open.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                        seen.Add(If(message Is Nothing, open.Text, CStr(message.GetValue(open))))
                        Dim answer As Action(Of Form) = If(seen.Count <= answers.Length, answers(seen.Count - 1), Sub(w) w.Close())
                        open.BeginInvoke(answer, open)
                    End If
                Next
            End Sub
        watcher.Start()
        Try
            action()
        Finally
            watcher.Dispose()
        End Try
        Return seen
    End Function

    Protected Shared Function Press(result As DialogResult) As Action(Of Form)
        Return Sub(w) w.DialogResult = result
    End Function

    ''' <summary>Answers a file dialog of Mono's with this file name and its Open button.</summary>
    Protected Shared Function ChooseFile(dialog As FileDialog, file As String) As Action(Of Form)
        Return Sub(w)
                   Dim field = Function(name As String) GetType(FileDialog).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(dialog)
                   CType(field("fileNameComboBox"), ComboBox).Text = file.Replace("\", "/")
                   CType(field("openSaveButton"), Button).PerformClick()
               End Sub
    End Function
End Class
