' Declares the main window as a Windows Forms form whose designer controls (two ActiveX hosts,
' list-view menus, playback buttons, a track bar, labels, image lists and timers) sit in Friend
' WithEvents fields, so their Handles clauses bind automatically. Private WithEvents fields hold
' helper objects and an ActiveX object whose events the class can handle. The constructor builds
' the controls, aliases the submenu list, creates the helpers and timers once, and prepares an
' off-screen bitmap for drawing cursors.
Partial Public Class Main
    Inherits System.Windows.Forms.Form

    Friend WithEvents panBottom As System.Windows.Forms.Panel
    Friend WithEvents panLeft As System.Windows.Forms.Panel
    Friend WithEvents LorleNia As AxLorleNia.AxLorleNiaAx
    Friend WithEvents lvSettings As System.Windows.Forms.ListView
    Friend WithEvents panPlayer As System.Windows.Forms.Panel
    Friend WithEvents CalroMex As AxCalroMex.AxCalroMexAx
    Friend WithEvents imgLstOptions As System.Windows.Forms.ImageList
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblMessageTitle As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents lvNFLSubMenu As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblEndTime As System.Windows.Forms.Label
    Friend WithEvents btnBegin As System.Windows.Forms.Button
    Friend WithEvents btnFF As System.Windows.Forms.Button
    Friend WithEvents imgLstNavigation As System.Windows.Forms.ImageList
    Friend WithEvents btnPlay As System.Windows.Forms.Button
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents btnRew As System.Windows.Forms.Button
    Friend WithEvents imgLstBig As System.Windows.Forms.ImageList
    Friend WithEvents panNav As System.Windows.Forms.Panel
    Friend WithEvents lblBatteryLevelImage As System.Windows.Forms.Label
    Friend WithEvents imgLstBatteryLevel As System.Windows.Forms.ImageList
    Friend WithEvents timerOverlay As System.Windows.Forms.Timer
    Friend WithEvents imgLstXbox As System.Windows.Forms.ImageList
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblStartTime As System.Windows.Forms.Label
    Friend WithEvents lblUnavailable As System.Windows.Forms.Label
    Friend WithEvents lblSettings As System.Windows.Forms.Label
    Friend WithEvents timerDiskSpace As System.Windows.Forms.Timer
    Friend WithEvents lblJump As System.Windows.Forms.Label
    Friend WithEvents txtMode As System.Windows.Forms.Label
    Friend WithEvents lblGame As System.Windows.Forms.Label
    Friend WithEvents lvHelpSubMenu As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader

    Private WithEvents mSelveTec As SelveTec.SelveTecAx
    Private WithEvents mFrmGameSelect As GameSelect
    Private WithEvents mFrmPlaySelect As PlaySelect
    Private WithEvents mFrmChannels As ChannelGuide
    Private WithEvents mFrmChannelsTuner As ChannelGuideTuner
    Private WithEvents mFrmRecordings As Recordings

    ''' <summary>
    ''' InitializeComponent must run first, because the submenu assignment after it copies
    ''' lvNFLSubMenu, which is still Nothing until the controls are built.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' The submenu's handlers are bound to lvSYRITRASubMenu; assigning the WithEvents field wires them.
        lvSYRITRASubMenu = lvNFLSubMenu
        ' Assigning each new instance to its WithEvents field hooks its event handlers;
        ' reassigning a field later would unhook the old instance.
        mFrmGameSelect = New GameSelect
        mFrmPlaySelect = New PlaySelect
        mFrmRecordings = New Recordings
        mFrmTags = New frmTags
        mFrmPrefs = New Preferences
        ' Passing components adds each timer to the form's component container, so the timer is
        ' disposed when that container is.
        mTimerPlay = New Timer(components)
        mTimerCapture = New Timer(components)
        mTimerCheckMouse = New Timer(components)
        ' The zoom cursors are drawn on this bitmap: the arrow and "Zoomed 100%" beside it.
        bitmap = New Bitmap(110, 23)
        ' Graphics.FromImage sends all drawing to the 110 by 23 pixel bitmap, not the screen; it
        ' is kept in a field and not disposed here.
        g = Graphics.FromImage(bitmap)
        ' If Calibri is missing, GDI+ substitutes another family, which can change how much text
        ' fits in the bitmap.
        f = New Font("Calibri", 9.0F, FontStyle.Bold)
    End Sub
End Class
