Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' fullscreen, oldpoint, oldwidth, oldheight and TiShi start as False, an empty Point and zero
    ''' until something assigns them, so any code reading them first sees those defaults.
    ''' </summary>
    Private fullscreen As Boolean
    Private oldpoint As Point
    Private oldwidth, oldheight As Integer
    Private TiShi As Integer

    ''' <summary>
    ''' Raster-operation code for BitBlt that copies source pixels straight onto the destination,
    ''' ignoring what was already there.
    ''' </summary>
    Private Const SRCCOPY As Integer = &HCC0020
    ''' <summary>
    ''' A DC obtained from GetDC is given back with ReleaseDC on the same window handle, while one
    ''' from CreateCompatibleDC is freed with DeleteDC; the two release calls are not
    ''' interchangeable.
    ''' </summary>
    Private Declare Function GetDC Lib "user32" (ByVal hwnd As Integer) As Integer
    Private Declare Function ReleaseDC Lib "user32" (ByVal hwnd As Integer, ByVal hdc As Integer) As Integer
    Private Declare Function CreateCompatibleDC Lib "gdi32" (ByVal hdc As Integer) As Integer
    Private Declare Function CreateCompatibleBitmap Lib "gdi32" (ByVal hdc As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer) As Integer
    ''' <summary>
    ''' SelectObject returns the object it displaced; that object should be selected back before the
    ''' bitmap goes to DeleteObject, since GDI does not delete an object still selected into a DC.
    ''' </summary>
    Private Declare Function SelectObject Lib "gdi32" (ByVal hdc As Integer, ByVal hObject As Integer) As Integer
    ''' <summary>
    ''' Source and destination share nWidth and nHeight, so BitBlt copies without scaling, and it
    ''' returns zero on failure.
    ''' </summary>
    Private Declare Function BitBlt Lib "gdi32" (ByVal hDestDC As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Integer) As Integer
    Private Declare Function DeleteDC Lib "gdi32" (ByVal hdc As Integer) As Integer
    Private Declare Function DeleteObject Lib "gdi32" (ByVal hObject As Integer) As Integer

    ''' <summary>
    ''' WithEvents binds any Handles-clause handlers to whatever object the field holds, so
    ''' assigning a new item moves them to it and setting Nothing detaches them.
    ''' </summary>
    Friend WithEvents Menu家长 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuC家长 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVA As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVB As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCVA As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' ToolBarButton raises no Click event, so presses can only be told apart by comparing
    ''' ToolBar.ButtonClick's e.Button against these fields.
    ''' </summary>
    Friend WithEvents TButVB As System.Windows.Forms.ToolBarButton
    Friend WithEvents TButVA As System.Windows.Forms.ToolBarButton
    Friend WithEvents TButSB As System.Windows.Forms.ToolBarButton
    Friend WithEvents TButSA As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' Visual Basic identifiers accept Unicode letters, so these names are referenced exactly as
    ''' spelled wherever handlers or designer code use them.
    ''' </summary>
    Friend WithEvents Menu显示A As System.Windows.Forms.MenuItem
    Friend WithEvents Menu显示B As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuC显示A As System.Windows.Forms.MenuItem
    Friend WithEvents MenuC显示B As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TButJM As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuCVB As System.Windows.Forms.MenuItem
End Class
