' Declares the main window's state as one part of a partial form class: designer controls in
' WithEvents fields, Win32 message and hit-test codes, playback, audio and cloud-download fields,
' two public events, and native imports from user32 and kernel32. The DesignerGenerated attribute
' makes the VB compiler expect the form's constructor to call InitializeComponent. Because the
' class implements Models.ISubscriber, every member of that interface must be implemented across
' the parts of this partial class.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements Models.ISubscriber
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls with Handles clauses; assigning a new
    ''' instance to such a field moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents pbxSYRITRAShield As System.Windows.Forms.PictureBox
    Friend WithEvents rmnuTelestration As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuToolsSep1 As Telerik.WinControls.UI.RadMenuSeparatorItem
    Friend WithEvents rmnuTaggingShortcuts As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuPreferences As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents llTools As System.Windows.Forms.LinkLabel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents rmnuPresenter As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuAttendee As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuRegainControl As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuCollaborationModeSep1 As Telerik.WinControls.UI.RadMenuSeparatorItem
    Friend WithEvents rmnuOpenPlayLists As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuPlaySearch As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rpnlVolumeMixer As Telerik.WinControls.UI.RadPanel
    Friend WithEvents rtbVolume As Telerik.WinControls.UI.RadTrackBar
    Friend WithEvents rbtnMute As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadLabel2 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel1 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents FluentTheme1 As Telerik.WinControls.Themes.FluentTheme
    Friend WithEvents CrystalDarkTheme1 As Telerik.WinControls.Themes.CrystalDarkTheme
    Friend WithEvents rmnuAutoUpdate As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuHelpSep3 As Telerik.WinControls.UI.RadMenuSeparatorItem
    Friend WithEvents tblLayoutPnl As TableLayoutPanel
    Friend WithEvents flPnlMenu As FlowLayoutPanel
    Friend WithEvents flPnlLogo As FlowLayoutPanel
    Friend WithEvents flPnlSearch As FlowLayoutPanel
    Friend WithEvents tblPnlControls As TableLayoutPanel
    Friend WithEvents ucPlaySelector As UserControls.PlaySelectorControl

    Private logger As NLog.ILogger
    ''' <summary>
    ''' These are Win32 values written in decimal: WM_NCLBUTTONDOWN is 0xA1, WM_NCHITTEST is 0x84
    ''' and WM_COPYDATA is 0x4A.
    ''' </summary>
    Private Const WM_NCLBUTTONDOWN As Integer = 161
    Private Const HT_CAPTION As Integer = 2
    ''' <summary>
    ''' Windows sends this message to ask which part of the window lies under the cursor; the HT
    ''' values below are the answers for the left, right, top and bottom edges and the four corners.
    ''' </summary>
    Private Const WM_NCHITTEST As Integer = 132
    Private Const HTLEFT As Integer = 10
    Private Const HTRIGHT As Integer = 11
    Private Const HTTOP As Integer = 12
    Private Const HTTOPLEFT As Integer = 13
    Private Const HTTOPRIGHT As Integer = 14
    Private Const HTBOTTOM As Integer = 15
    Private Const HTBOTTOMLEFT As Integer = 16
    Private Const HTBOTTOMRIGHT As Integer = 17
    ''' <summary>
    ''' A process can send this message with a COPYDATASTRUCT to hand a block of data to this
    ''' window.
    ''' </summary>
    Private Const WM_COPYDATA As Integer = 74
    Private Const PseudoBorderWidth As Integer = 6
    Private isLoading As Boolean
    Private leagues As List(Of String)
    Private currentLeague As String
    Private client As MediaOrganizerService.IMediaOrganizerService
    Private loadSeason As String
    Private loadSeasonType As String
    Private loadWeek As String
    Private findVideo As VideoFinder
    Private beganSearch As Boolean
    Private filePath As String
    Private playingFile As Boolean
    Private playingVendorDisk As Boolean
    Private playingMXFFile As Boolean
    Private prevKey As Keys
    Private prevKeyCode As Keys
    Private prevTickCount As Long
    Private winKeyDown As Boolean
    Private debugfileName As String
    Private rosterForm As frmRoster
    Private loadVisionDVRForm As frmLoadVisionDVRWizard
    Private telestration As SYRITRA.Telestration.Telestration
    Private presentationForm As frmPresentation
    Private presenterIPAddress As System.Net.IPAddress
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private priorVolumeMuted As Boolean
    Private priorTopSize As Integer
    Private priorBottomSize As Integer
    Private mutex As System.Threading.Mutex
    Private maxAudioValue As Integer
    Private sampleRate As Integer
    Private bitsPerSample As Integer
    Private channels As Integer
    Private audioPlayer As WaveLib.WaveOutPlayer
    Private audioRecorder As WaveLib.WaveInRecorder
    Private audioFifo As WaveLib.FifoStream
    Private audioLevels As List(Of Integer)
    Private audioPlayBuffer As Byte()
    Private audioRecBuffer As Byte()
    Private fillerUpdateCounter As UInteger
    Private loadRecordingsPathOnStartup As String
    Private recordingsPath As String
    Private gsisData As Models.GSISData
    Private notifier As Models.INotifier
    Private mouseDownPos As Point
    Private mouseDownTime As DateTime
    ''' <summary>
    ''' ReadOnly fields can be assigned only in their declaration or in a constructor, so both
    ''' images stay fixed for the life of the form.
    ''' </summary>
    Private ReadOnly volumeMutedImage As Image
    Private ReadOnly volumeUnmutedImage As Image
    Private syncKey As Object
    Private gameFileName As String
    Private game As Models.Game
    Private currentGameCamera As Models.GameCamera
    Private currentMediaPosition As Integer
    Private currentMediaPlayRate As Double
    Friend SplashScreen As SplashScreen1
    Private mSoftwareUpdateDialogUp As Boolean
    Private bFinishedPageLoad As Boolean
    Private mFrmDialog As Telerik.WinControls.UI.RadOpenFileDialog
    Public mediaCenterStatusTable As DataTable
    ''' <summary>
    ''' Being ReadOnly, this reference cannot be swapped after construction, so every SyncLock on it
    ''' uses the same object.
    ''' </summary>
    Private ReadOnly mediaCenterStatusTableLock As Object
    Private checkVideoPathsThread As System.Threading.Thread
    Private playsHashTable As Hashtable
    Private mQueueingCloudDownloads As Boolean
    Private mCloudDownloadedPlaylistID As Integer
    Private mCloudDownloadedMediaItemID As Integer
    ''' <summary>
    ''' Only code inside this class can raise these events, through RaiseEvent; handlers subscribe
    ''' with AddHandler or a Handles clause.
    ''' </summary>
    Public Event CloudInitError As CloudInitErrorEventHandler
    Public Event CloudInitComplete As CloudInitCompleteEventHandler

    ''' <summary>
    ''' SendMessage is synchronous: it returns only after the target window has processed the
    ''' message, and it passes back that window's result. The IntPtr parameters match the native
    ''' pointer size on both 32-bit and 64-bit processes.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
    Public Shared Function SendMessage(hWnd As IntPtr, Msg As Integer, wParam As IntPtr, lParam As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Releases mouse capture held by a window of the calling thread. Followed by SendMessage with
    ''' WM_NCLBUTTONDOWN and HT_CAPTION, this lets a click start a window drag as if on the title
    ''' bar.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="ReleaseCapture")>
    Private Shared Function ReleaseCapture() As Boolean
    End Function

    ''' <summary>
    ''' A process can have only one console, so AllocConsole returns False if one is already
    ''' attached; FreeConsole detaches it again.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("kernel32", EntryPoint:="AllocConsole")>
    Public Shared Function AllocConsole() As Boolean
    End Function

    <System.Runtime.InteropServices.DllImport("kernel32", EntryPoint:="FreeConsole")>
    Public Shared Function FreeConsole() As Boolean
    End Function
End Class
