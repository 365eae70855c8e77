Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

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
