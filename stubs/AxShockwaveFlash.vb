' Stand-in for the Shockwave Flash ActiveX control (AxShockwaveFlashObjects.AxShockwaveFlash), a
' renderer that this machine lacks. It reads the SWF header of the movie it is given (frame rate
' and frame count), plays it from loading on, keeps the frame position as Play, Stop, Back, Forward
' and GotoFrame move it, and paints its background, the movie's file name and "frame N / total".
' It renders no SWF content.
Imports System.IO
Imports System.IO.Compression

Namespace Global.AxShockwaveFlashObjects

    Public Class AxShockwaveFlash
        Inherits Control

        Private WithEvents FrameTimer As New Timer
        Private mMovie As String = ""
        Private mBGColor As Integer

        Public Property [Loop] As Boolean
        Public Property ReadyState As Integer
        Public Property TotalFrames As Integer
        Public Property FrameNum As Integer
        Public Property ZoomPercent As Integer

        Public Sub New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
        End Sub

        ''' <summary>
        ''' Loading a movie reads its header and starts playing it, as the control does; a missing or
        ''' non-SWF file leaves the player empty.
        ''' </summary>
        Public Property Movie As String
            Get
                Return mMovie
            End Get
            Set(value As String)
                mMovie = value
                FrameTimer.Stop()
                FrameNum = 0
                TotalFrames = 0
                ReadyState = 0
                Try
                    Dim header As Byte() = ReadHeader(value)
                    If header IsNot Nothing Then
                        Dim rate As Double = header(1) + header(0) / 256
                        FrameTimer.Interval = CInt(1000 / If(rate > 0, rate, 12))
                        TotalFrames = header(2) Or (CInt(header(3)) << 8)
                        ReadyState = 4
                        FrameTimer.Start()
                    End If
                Catch ex As Exception
                End Try
                Invalidate()
            End Set
        End Property

        ' Returns the 8.8 frame rate and the 16-bit frame count that follow the movie's RECT (5 + 4 *
        ' nbits bits) in the body after the 8-byte header, inflated for CWS.
        Private Shared Function ReadHeader(file As String) As Byte()
            If Not System.IO.File.Exists(file) Then Return Nothing
            Using fs As New FileStream(file, FileMode.Open, FileAccess.Read)
                Dim sig(7) As Byte
                If fs.Read(sig, 0, 8) < 8 OrElse sig(1) <> AscW("W"c) OrElse sig(2) <> AscW("S"c) Then Return Nothing
                Dim body As Stream = fs
                If sig(0) = AscW("C"c) Then
                    fs.Seek(2, SeekOrigin.Current)
                    body = New DeflateStream(fs, CompressionMode.Decompress)
                ElseIf sig(0) <> AscW("F"c) Then
                    Return Nothing
                End If
                Dim buf(20) As Byte
                Dim n As Integer = 0
                Dim got As Integer
                Do
                    got = body.Read(buf, n, buf.Length - n)
                    n += got
                Loop While got > 0 AndAlso n < buf.Length
                Dim pos As Integer = (5 + 4 * (buf(0) >> 3) + 7) \ 8
                If n < pos + 4 Then Return Nothing
                Return New Byte() {buf(pos), buf(pos + 1), buf(pos + 2), buf(pos + 3)}
            End Using
        End Function

        Public Property BGColor As Integer
            Get
                Return mBGColor
            End Get
            Set(value As Integer)
                mBGColor = value
                Invalidate()
            End Set
        End Property

        Public Sub Play()
            If ReadyState = 4 Then FrameTimer.Start()
        End Sub

        Public Sub [Stop]()
            FrameTimer.Stop()
        End Sub

        Public Sub GotoFrame(frame As Integer)
            FrameNum = frame
            Invalidate()
        End Sub

        Public Sub Back()
            If FrameNum > 0 Then GotoFrame(FrameNum - 1)
        End Sub

        Public Sub Forward()
            If FrameNum < TotalFrames - 1 Then GotoFrame(FrameNum + 1)
        End Sub

        ''' <summary>
        ''' Keeps the percentage given; 0 shows the whole movie.
        ''' </summary>
        Public Sub Zoom(percent As Integer)
            ZoomPercent = percent
            Invalidate()
        End Sub

        Private Sub FrameTimer_Tick(sender As Object, e As EventArgs) Handles FrameTimer.Tick
            If FrameNum < TotalFrames - 1 Then
                FrameNum += 1
            ElseIf [Loop] Then
                FrameNum = 0
            Else
                FrameTimer.Stop()
            End If
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            e.Graphics.Clear(Color.FromArgb(255, Color.FromArgb(mBGColor)))
            If ReadyState = 4 Then
                Dim name As String = mMovie.Substring(mMovie.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
                e.Graphics.DrawString(name & vbCrLf & "frame " & FrameNum & " / " & TotalFrames, Font, Brushes.White, 10, 10)
            End If
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then FrameTimer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
