Imports System.Net
Imports Microsoft.Win32

Public Class HelpMenuTests
    Inherits ProgramTest

    <Fact>
    Public Sub RegistrationStoresTheIdentifierCheckRegComparesWhichStillRefusesAForeignCode()
        ' The registry value is read first, with an empty default, and written back in the Finally
        ' block, so the test leaves the current user's stored identifier as it found it.
        Const path As String = "Software\Dranezo\ETXXLY"
        Dim before As Object = Registry.CurrentUser.CreateSubKey(path).GetValue("Identifier", "")
        Try
            Dim f As FrmMain = NewMain()
            ' Two modal windows are expected here. The registration form is answered by typing the
            ' code and pressing register. The message box that this press opens has no answer
            ' left, so Answering closes it.
            Dim seen = Answering(Sub() f.MenuC注册.PerformClick(),
                                 Sub(w)
                                     Dim reg As Frm注册 = CType(w, Frm注册)
                                     reg.TXTCode.Text = "ETXXLY-5G3H9D"
                                     reg.But注册.PerformClick()
                                     reg.But关闭.PerformClick()
                                 End Sub)
            Assert.Equal({"注册", "注册码已保存，重新启动程序后生效。"}, seen)
            Assert.Equal("ETXXLY-5G3H9D", Registry.CurrentUser.OpenSubKey(path).GetValue("Identifier"))
            ' Even with the identifier now stored, CheckReg is expected to leave the label at No
            ' for this code.
            f.CheckReg()
            Assert.Equal("No", f.myRegLab.Text)
        Finally
            Registry.CurrentUser.CreateSubKey(path).SetValue("Identifier", before)
        End Try
    End Sub

    <Fact>
    Public Sub AboutOpensFromTheMenuWithTheVersionAndCloses()
        Dim f As FrmMain = NewMain()
        Dim text As String = ""
        Dim seen = Answering(Sub() f.Menu关于.PerformClick(),
                             Sub(w)
                                 ' The label is read inside the answer, while the About window is
                                 ' still open.
                                 text = CType(w, FrmAbout).Label1.Text
                                 CType(w, FrmAbout).ButOK.PerformClick()
                             End Sub)
        Assert.Equal({"关于 儿童学习乐园"}, seen)
        Assert.Contains("2013 Build 04.2813", text)
    End Sub

    ' Serves the pages in turn, one to each request, from one listener on loopback, as the proxy
    ' for the program's update page.
    Private Shared Sub Serve(ParamArray pages As String())
        ' Port 0 lets the system pick a free port. The global default proxy then sends the
        ' program's update request to this listener, whatever host the request names.
        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", CType(listener.LocalEndpoint, IPEndPoint).Port)
        Dim server As New Threading.Thread(
            Sub()
                For Each page As String In pages
                    Using client As Sockets.TcpClient = listener.AcceptTcpClient(), stream As Sockets.NetworkStream = client.GetStream()
                        Dim reader As New StreamReader(stream)
                        ' Request lines are skipped up to the blank line that ends the headers. In
                        ' Visual Basic a Nothing from a closed stream also compares equal to an
                        ' empty string, so the loop ends then too.
                        Do While reader.ReadLine() <> ""
                        Loop
                        Dim body As Byte() = Text.Encoding.ASCII.GetBytes(page)
                        Dim head As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & vbCrLf)
                        stream.Write(head, 0, head.Length)
                        stream.Write(body, 0, body.Length)
                    End Using
                Next
                ' The listener stops after the last page, so any request beyond the pages given is
                ' refused. Because the thread is a background thread, it does not keep the test
                ' process alive.
                listener.Stop()
            End Sub)
        server.IsBackground = True
        server.Start()
    End Sub

    <Fact>
    Public Sub UpdateCheckComparesThePageWithBothVersionFiles()
        Dim f As FrmMain = NewMain()
        ' Single requires each menu click to raise exactly one modal window and returns that
        ' window's text.
        Dim check = Function() Answering(Sub() f.MenuItem4.PerformClick()).Single()
        ' Pages go out in request order, one per check. The first page joins the two installed
        ' version files with a dash, so it matches them.
        Serve(IO.File.ReadAllText(Root & "\Common\EtxxlyVer.dll") & "-" & IO.File.ReadAllText(Root & "\Common\EtxxlyBVer.dll"), "140101-001", "130428-002", "130428-001")
        Try
            Assert.Equal("您好，当前程序和资源包均是最新版本。", check())
            Assert.Equal("您好，最新版儿童学习乐园已发布，请访问官网下载后更新。", check())
            Assert.Equal("您好，最新版儿童学习乐园资源包已发布，请访问官网下载后更新。", check())
            ' Without the resource pack's version file, both parts are expected to be reported as
            ' new. The constructor copies Common afresh, so the deletion does not reach later
            ' tests.
            IO.File.Delete(Root & "\Common\EtxxlyBVer.dll")
            Assert.Equal("您好，最新版儿童学习乐园、资源包已发布，请访问官网下载后更新。", check())
        Finally
            ' The proxy is reset so that later tests do not send requests to the stopped listener.
            WebRequest.DefaultWebProxy = Nothing
        End Try
    End Sub
End Class
