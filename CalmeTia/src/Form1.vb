' Declares the state of the main Windows Forms window: its designer-created controls and menu
' items, playback and overlay flags, the season, week and league selections, cloud playlist and
' aggregate-stats state, audio buffers, and a few user32 imports for bringing a window forward.
' Option Explicit On makes every variable need a declaration before use. There are no methods
' here, and every field, even a Private one, is shared by all members of Form1, so a value set by
' one member is seen by every other. Fields marked WithEvents let members of Form1 bind to their
' events with a Handles clause, and assigning a new object to such a field moves those handlers to
' it. Until something assigns them, value-type fields hold zero or False and reference fields hold
' Nothing.
Option Explicit On
Imports System.Drawing.Printing
Imports System.Net.Sockets
Imports System.Net
Imports Telestration
Imports System.Runtime.InteropServices
Imports JalnoTra
Imports SYRITRADownloadFileAsync
Imports CalmeTia.MediaOrganizerService
Imports MXF
Imports FootballMXF
Imports MediaOrganizer
Imports System.Data.SqlClient
Imports PivotStats
Imports System.Data.DataTable
Imports SYRITRA.PowerPoint
Imports System.Net.WebRequestMethods
Imports SYRITRA.Networking

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts as Nothing; VB's = operator treats Nothing and an empty string as equal, but Is
    ''' Nothing and .Length do not, and .Length on Nothing throws NullReferenceException.
    ''' </summary>
    Private mPath As String

    'KEYBOARD SHORTCUTS
    Private mPrevKeyCode As System.Windows.Forms.Keys
    ''' <summary>
    ''' A plain String, so nothing in its type limits it to the two remote names, and it stays
    ''' Nothing until assigned.
    ''' </summary>
    Private mRemoteType As String 'Comes from the remote control application.  Could be XBox or PS3
    Private mSlowPauseDown As Boolean
    Private mRevSlowMoDown As Boolean

    ''' <summary>
    ''' Like every Boolean field in this class, this starts False when the form is constructed.
    ''' </summary>
    Private mAppLoading As Boolean
    Private mRefreshingDropdowns As Boolean
    ''' <summary>
    ''' Season, season type and week are held as text, so sorting or comparing them as strings puts
    ''' "10" before "9"; numeric order needs a conversion first.
    ''' </summary>
    Private mLoadSeason As String
    Private mLoadSeasonType As String
    Private mLoadWeek As String
    ''' <summary>
    ''' Created with the form rather than left Nothing, so items can be added at once. Hashtable is
    ''' untyped: keys and values are stored as Object and value types are boxed. Add with an
    ''' existing key throws ArgumentException, while assigning through the indexer overwrites the
    ''' old value.
    ''' </summary>
    Private mMarkHashTable As New Hashtable
    'Used to track previous key code and timing to try to detect a double click
    Private mPrevTickCount As Long
    ''' <summary>
    ''' Keys is a flags enumeration, so a stored value can carry modifier bits such as Shift or
    ''' Control along with the key code, and it then no longer equals the plain key code.
    ''' </summary>
    Private mPrevKey As Keys

    'Sidelines/Endzones
    Private mLookupPlayerId As String

    'Overlay
    Private mBitMapOverlay As Bitmap
    ''' <summary>
    ''' Both marks start at 0, so an unset mark-in and mark-out are equal to each other and cannot
    ''' be told apart from a real mark at position zero.
    ''' </summary>
    Private mOverlayMarkIn As Integer
    Private mOverlayMarkOut As Integer
    Private mOverlayGameKey As String
    Private mOverlayPlayId As String
    ''' <summary>
    ''' Three separate flags rather than one enum, so nothing in these declarations stops more than
    ''' one from being True at the same time.
    ''' </summary>
    Private mPlayingFile As Boolean
    Private mPlayingVendorDisk As Boolean
    Private mPlayingMXFFile As Boolean
    Private mTagAvailable As Boolean
    ''' <summary>
    ''' Nothing until set; an IPAddress can hold either an IPv4 or an IPv6 address, which its
    ''' AddressFamily property tells apart.
    ''' </summary>
    Private mPresenterIPAddress As System.Net.IPAddress

    'MP3 Sync Speed Control-March 09, 2011
    Dim curPlayRate As Double

    ''' <summary>
    ''' Declared without New, so no roster window exists until one is created and assigned. A
    ''' modeless Form that has been closed is disposed and cannot be shown again through the same
    ''' reference.
    ''' </summary>
    Dim ofrmRoster As frmRoster
    ''' <summary>
    ''' Starts at 0, so it differs from any positive width until it is first assigned.
    ''' </summary>
    Private mPrevAspectRatioWidth As Integer

    ''' <summary>
    ''' Dim at class level declares a Private field, the same as writing Private.
    ''' </summary>
    Dim bPlayEndzone As Boolean
    Dim bPlaySideline As Boolean


    Dim bPlayNetwork As Boolean
    ''' <summary>
    ''' A Bitmap holds unmanaged GDI+ memory that is released by Dispose or, failing that, only at
    ''' finalization, so assigning a new bitmap to this field does not free the old one.
    ''' </summary>
    Dim mOverlayPlayTagged As Bitmap
    ''' <summary>
    ''' Friend makes this readable and writable from anywhere in the same assembly. It starts at 0,
    ''' which is also a valid first index, so zero alone does not mean that nothing is selected.
    ''' </summary>
    Friend mIndexCurPlay As Integer

    'Playlist sort added Feb 26, 2011
    Dim mSortedColPlayList As Integer
    ''' <summary>
    ''' Starts at 0, which is also the index of the first column.
    ''' </summary>
    Dim mSortedColPlaylistItems As Integer
    'League combobox added Feb 26, 2011
    Friend mSplashScreen As SplashScreen1
    ''' <summary>
    ''' Int16 holds -32768 to 32767. Assigning a larger Integer to it raises OverflowException,
    ''' because VB checks integer conversions unless overflow checks are turned off for the project.
    ''' </summary>
    Friend curVideoClipIndex As Int16
    Friend curVideoClipIndexOverride As Int16
    ''' <summary>
    ''' Created when the form is constructed, so it is never Nothing from the first use.
    ''' </summary>
    Private mFindVideoClass As New FindVideoClass
    ''' <summary>
    ''' The declaration alone creates no menu item; the field stays Nothing until an item is
    ''' assigned, and Handles clauses take effect on whatever item it holds.
    ''' </summary>
    Friend WithEvents mnuAccelerateH264 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAccelerateMPEG2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDisplayTopText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDisplayBottomText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFullScreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnu1MinForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu1MinBack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGameRoster As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQuickSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDebug As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents panPlayCount As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents panRemote As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents panCommand As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents panMonitors As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents panProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents panProgressLbl As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' Like mFindVideoClass, created with the form rather than on first use.
    ''' </summary>
    Private mGetPlayGSISDataClass As New GetPlayGSISDataClass
    Friend WithEvents panSearchTime As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRemoteEnabled As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuExportPlaylistPP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tabPlayViews As SYRITRATabControl
    Friend WithEvents tabPlays As System.Windows.Forms.TabPage
    Friend WithEvents tabAggregateStats As System.Windows.Forms.TabPage
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents nonAggColumns As System.Windows.Forms.ListBox
    Friend WithEvents moveToAgg As System.Windows.Forms.Button
    Friend WithEvents moveToNonAgg As System.Windows.Forms.Button
    Friend WithEvents moveDown As System.Windows.Forms.Button
    Friend WithEvents cmboSort As NFLComboBox
    Friend WithEvents moveUp As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents aggColumns As System.Windows.Forms.ListBox
    Friend WithEvents trvAggStats As NFLTreeView
    Friend WithEvents mnuUserGuide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTechnicalGuide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuGoToPosition As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuExplore As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuRefreshExploreNode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReleaseNotes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuPrintAggStats As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPrintAggStats As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFullScreenMonitor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDrpFullScreenMonitor As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TimeCodeDisplayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDropFrame As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNonDropFrame As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFrameCount As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Holds no window until one is created and assigned. A closed modeless form is disposed, so
    ''' reusing this reference after the window has closed needs a new instance.
    ''' </summary>
    Dim mFrmEditVideo As frmTrimVideo
    ''' <summary>
    ''' Kept as strings, like the load selections above, so an unset value is Nothing rather than a
    ''' default season or week.
    ''' </summary>
    Dim mCurrLeague As String
    Dim mCurrSeason As String
    Dim mCurrSeasonType As String
    Dim mCurrWeek As String
    ''' <summary>
    ''' Friend Integer that starts at 0 until a monitor choice is stored.
    ''' </summary>
    Friend mUserFullScreenMonitor As Integer

    ''' <summary>
    ''' Same Int16 range limits as curVideoClipIndex: -32768 to 32767.
    ''' </summary>
    Friend mNumMonitors As Int16
    ''' <summary>
    ''' An enum field starts at the value 0. That is the enum member defined as 0 if there is one,
    ''' and the bare number 0 otherwise.
    ''' </summary>
    Dim mTimeCodeDisplay As enumTimeCodeDisplay
    Friend WithEvents mnuPresentationMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPresenter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAttendee As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGammaCorrection As System.Windows.Forms.ToolStripMenuItem
    Dim mFormPresentation As frmPresentation
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPreferences As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRegainControl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents separatorRegainControl As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cMnuPlays As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddToPlaylistToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVideoProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTaggingShortcuts As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ArrayList is untyped: items come back as Object and need a cast, and nothing stops mixed
    ''' item types or the same item being added twice.
    ''' </summary>
    Private mTaggedMediaItems As New ArrayList
    Friend WithEvents colItemPlayId As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmnuAddPlaylistShortcut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnRefreshGames As System.Windows.Forms.Button
    Friend WithEvents mnuTelestration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTabletMode As System.Windows.Forms.ToolStripMenuItem
    'Menu search-Aug 05 2011 
    Friend WithEvents txtMenuFind As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents btnFindPrev As System.Windows.Forms.Button
    Friend WithEvents btnFindNext As System.Windows.Forms.Button
    Private mfrmPressShortcut As frmPressShortcut

    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cMnuPrintPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tabSearchGradedPlays As System.Windows.Forms.TabPage

    Friend WithEvents btnSearchGradedPlays As System.Windows.Forms.Button
    Friend WithEvents btnMinimizeSearchGradedPlays As System.Windows.Forms.PictureBox
    Friend WithEvents btnClearGradedPlays As System.Windows.Forms.Button
    Friend WithEvents grpGameSelectionOffSearch As NFLGroupBox
    Friend WithEvents lvwSeasonOffSearch As SYRITRAListView
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents lvwWeekOffSearch As SYRITRAListView
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents cboSeasonTypeOffSearch As NFLComboBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents grpPlaySituationOffSearch As NFLGroupBox
    Friend WithEvents lvwPlayTypeOffSearch As SYRITRAListView
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents lvwQtrOffSearch As SYRITRAListView
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents lvwDownOffSearch As SYRITRAListView
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents cboClubOffSearch As NFLComboBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents grpOfficialOffSearch As NFLGroupBox
    Friend WithEvents lvwOfficialOffSearch As SYRITRAListView
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents lvwOffPositionOffSearch As SYRITRAListView
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents grpFoulOffSearch As NFLGroupBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents lvwFoulCodeOffSearch As SYRITRAListView
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents grpTargetPlaylistOffSearch As NFLGroupBox
    Friend WithEvents lblTargetPlaylistOffSearch As SYRITRALabel
    Friend WithEvents txtPlaylistNameOffSearch As SYRITRATextBox
    Friend WithEvents btnSelectPlaylistOffSearch As System.Windows.Forms.Button
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents panelGradeOff As SYRITRAPanel
    Friend WithEvents chkCCOffSearch As System.Windows.Forms.CheckBox
    Friend WithEvents chkPCOffSearch As System.Windows.Forms.CheckBox
    Friend WithEvents chkIMOffSearch As System.Windows.Forms.CheckBox
    Friend WithEvents btnUnCheckAllOffSearch As System.Windows.Forms.Button
    Friend WithEvents chkICOffSearch As System.Windows.Forms.CheckBox
    Friend WithEvents chkIJOffSearch As System.Windows.Forms.CheckBox
    Friend WithEvents chkNCOffSearch As System.Windows.Forms.CheckBox
    Friend WithEvents cMnuImportPlaylistXML As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuImportPlaylistTXT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnClearPlaylistOffSearch As System.Windows.Forms.Button
    ' Telestration
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cMnuEditVideoClipMediaItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportDVD As System.Windows.Forms.ToolStripMenuItem
    'Telestration
    Private bBeganSearch As Boolean
    ''' <summary>
    ''' The full name refers to the class directly, so it cannot be confused with the namespace of
    ''' the same name. The object is created once, when the form is constructed.
    ''' </summary>
    Private oTelestration As New SYRITRA.Telestration.Telestration
    Private bCursorHidden As Boolean
    ''' <summary>
    ''' Point is a structure, so this field holds its own copy. It starts at (0, 0), the top-left
    ''' corner of the primary screen in screen coordinates.
    ''' </summary>
    Private mCursorPos As System.Drawing.Point
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnVolumeMute As System.Windows.Forms.Button
    Friend WithEvents mnuVolumeMixer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuImportVendorDisk As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuExtractPlaylistVideo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuExtractVideoClipsMediaItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuSortPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrainingVideoMode As System.Windows.Forms.ToolStripMenuItem
    'Aggregate Stats-Team
    Friend WithEvents tabTeam As System.Windows.Forms.TabPage
    Friend WithEvents cboGamesTeam As NFLComboBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents cboClubTeam As NFLComboBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents cboSeasonTeam As NFLComboBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    ''' <summary>
    ''' Short is the same type as Int16, so both collapsed sizes are limited to 32767 and start at
    ''' 0.
    ''' </summary>
    Private mTabWidthCollapsed As Short
    Private mTabHeightCollapsed As Short
    Friend WithEvents panlstPlayersPP As SYRITRAPanel
    Friend WithEvents tempColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents panelNonAggColumns As SYRITRAPanel
    Friend WithEvents Panel4 As SYRITRAPanel
    Friend WithEvents grpVideoSelection As NFLGroupBox
    Friend WithEvents btnLoadSearch As System.Windows.Forms.Button
    Friend WithEvents btnSaveSearch As System.Windows.Forms.Button
    Friend WithEvents grpSortingGSIS As NFLGroupBox
    Friend WithEvents chkSortMostRecentFirstGSIS As System.Windows.Forms.CheckBox
    Friend WithEvents cboLeagueTeam As NFLComboBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents cmnuAddMissingAnglesMediaItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkRollUpGrades As System.Windows.Forms.CheckBox
    Friend WithEvents mnuFile_OpenVisionDVRRecording As System.Windows.Forms.ToolStripMenuItem
    Dim ofrmLoadVisionDVRWizard As frmLoadVisionDVRWizard
    Friend WithEvents mnuDuplicateMediaItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cMnuSendToMediaItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboPlayTypeTeam As NFLComboBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents mnuAddToPlaylistAggStats As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents picFullScreen As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' WithEvents combined with New creates the object when the form is constructed, and any
    ''' Handles clauses for it are bound from that moment.
    ''' </summary>
    Friend WithEvents helperCalroMex As New AxCalroMex.AxCalroMexAx
    Dim modeswitch As AppVisibility.MonitorModeSwitched
    Dim mFrmInput As frmInput

    Dim mNeedToResizeApp As Boolean '7/14/16

    ''' <summary>
    ''' Typed by the interface, so any implementation can be assigned. Until one is, every call
    ''' through this field throws NullReferenceException.
    ''' </summary>
    Private client As IMediaOrganizerService
    Friend WithEvents panelCloudPlaylistDetails As SYRITRAPanel
    Friend WithEvents lblCloudPlaylistName As System.Windows.Forms.Label
    Friend WithEvents lblCloudPlaylistCreatedDate As System.Windows.Forms.Label
    Friend WithEvents btnCloudDownloadItems As System.Windows.Forms.Button
    Friend WithEvents lvwCloudMediaItems As ListViewWinMessages
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnCloudDownloadManager As System.Windows.Forms.Button
    Friend WithEvents btnCloudDownloadPlaylist As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents picCloudLarge As System.Windows.Forms.PictureBox
    Friend WithEvents lblCloudInitError As System.Windows.Forms.Label
    Friend WithEvents lblCloudStatusMediaItems As System.Windows.Forms.Label
    Friend WithEvents lblCloudStatusPlaylist As System.Windows.Forms.Label
    Friend WithEvents cMnuCloudPlaylist As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCloudRefreshPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblFindStatus As System.Windows.Forms.Label
    Friend WithEvents cMnuPlaySendTo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cMnuPlayLoadGame As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents radNOTSearch As System.Windows.Forms.RadioButton
    Friend WithEvents cboViewExplore As NFLComboBox
    Friend mMainMenuRenderer As MyRenderer 'Fixes a bug in Visual Studios

    Friend WithEvents cMnuTakeOfflinePlaylist As System.Windows.Forms.ToolStripMenuItem
    'Season Highlights 10-30-17
    Dim sLoadVisionPlaylistOnStartup As String
    'Re-Introduce Find 03-16-17
    Friend WithEvents btnClearFind As System.Windows.Forms.Button

    Friend WithEvents cMnuPlayExtractVideoClips As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuPlayTakeOffline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuPlayDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator


#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' 74 is 0x4A, the Windows message number of WM_COPYDATA. Messages reaching the form's WndProc
    ''' can be matched by comparing Message.Msg with this value. The data that such a message points
    ''' to is valid only while the message is being handled, so it must be copied before the handler
    ''' returns.
    ''' </summary>
    Private Const WM_COPYDATA As Int32 = 74

    ''' <summary>
    ''' Nothing until a timer is created and assigned to it.
    ''' </summary>
    Private mTmr As Timer

    Dim mSuspendTimer As Boolean

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents colPlayId As System.Windows.Forms.ColumnHeader
    Friend WithEvents colQtr As System.Windows.Forms.ColumnHeader
    Friend WithEvents colClockTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPlayDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwPlays As ListViewNoFlicker
    Friend WithEvents chkSideline As System.Windows.Forms.CheckBox
    Friend WithEvents chkEndzone As System.Windows.Forms.CheckBox
    Friend WithEvents lblTopText As System.Windows.Forms.Label
    Friend WithEvents lblBottomText As System.Windows.Forms.Label
    Friend WithEvents colPossessionTeam As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSequence As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblPosition As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread through the message loop. Its handler can
    ''' touch controls directly, but ticks are held back while the UI thread is busy, ticks that are
    ''' missed are not queued up, and its resolution is coarse.
    ''' </summary>
    Friend WithEvents timFrame As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Dim bFinishedPageLoad As Boolean
    ''' <summary>
    ''' Windows Forms controls belong to the UI thread, so code running on this thread must reach
    ''' them through Invoke or BeginInvoke rather than directly.
    ''' </summary>
    Private mCheckVideoPathsThread As Threading.Thread
    Dim mGameSelCommited As Boolean
    ''' <summary>
    ''' Starts at 0.0, not 1.0, so until it is assigned it is not a usable scale factor.
    ''' </summary>
    Private curZoomLevel As Double
    Private bXBOX360ShoulderDown As Boolean
    Private bYValueReset As Boolean
    Private bResetTrigger As Boolean
    Private mShuttleProPauseMode As Boolean 'Protecting against button-mashing-July 20,2012
#End Region


    ''' <summary>
    ''' Friend, so it can be set from outside this form within the assembly, unlike the Private
    ''' reset flags above.
    ''' </summary>
    Friend bYValueResetVirtual As Boolean

    ''' <summary>
    ''' These paths and the loaded-game name stay Nothing until assigned.
    ''' </summary>
    Private sRecordingsPath As String
    Private mLoadRecordingsPathOnStartup As String
    Private sXMLLoadedGame As String

    ''' <summary>
    ''' Keeping a TreeNode here keeps it alive even after it is removed from its tree; its TreeView
    ''' property then returns Nothing.
    ''' </summary>
    Private nodePreviousDragOver As TreeNode
    ''' <summary>
    ''' Date starts at DateTime.MinValue, so measuring the time since an unset value against Now
    ''' gives a very large span rather than zero.
    ''' </summary>
    Private nodeDragOverTime As Date
    Private playPreviousDragOver As ListViewItem
    Private nodeRightClicked As TreeNode
    Private nodeRecycleBin As TreeNode
    Private mInitializingPlaylists As Boolean
    Private mQueueingCloudDownloads As Boolean
    ''' <summary>
    ''' Both ids start at 0, which cannot be told apart from an id that was never set.
    ''' </summary>
    Private mCloudDownloadedPlaylistID As Int32
    Private mCloudDownloadedMediaItemID As Int32

    Private oNodeCloudRoot As TreeNode

    ''' <summary>
    ''' Declared without New, so the list is Nothing until one is assigned, and adding to it before
    ''' then throws.
    ''' </summary>
    Private mCloudColumns As List(Of ColumnHeader)

    Private mWMILatest As WSMediaItems


    ''' <summary>
    ''' With VB's / operator, dividing these Int32 counters gives a Double, so a zero total yields
    ''' Infinity or NaN rather than an error; the \ operator on a zero total throws
    ''' DivideByZeroException.
    ''' </summary>
    Private iTotalExtractedCount As Int32 'Keeping track of the rate of an extraction
    Private iCurrentExtractedItem As Int32 'Keeping track of the rate of an extraction

    ''' <summary>
    ''' The array is Nothing until it is filled, and passing Nothing to String.IndexOfAny throws
    ''' ArgumentNullException.
    ''' </summary>
    Private invalidChars() As Char
    Private mCancelLoadMediaItems As Boolean

    Private mPrevIndex As Integer
    ''' <summary>
    ''' Color starts as Color.Empty. Assigning Color.Empty to a control's BackColor or ForeColor
    ''' makes the control fall back to its default or inherited color instead of a specific one.
    ''' </summary>
    Private mPrevBackColor As System.Drawing.Color
    Private mPrevForeColor As System.Drawing.Color
    Private mShadowPanel As System.Windows.Forms.Panel

    Private mInitializingTeamTab As Boolean
    'Teams Tab 8-13-16
    Private mMPLTargetOffSearch As JalnoTra.MediaPlayList
    ''' <summary>
    ''' Created with the form, so graded-play entries can be added without a Nothing check.
    ''' </summary>
    Dim mArrAnnGradedPlays As New System.Collections.ArrayList

    'Aggregate Stats Tab
    Private colPivotcolumns As PivotStats.PivotColumns
    Private SourceControl As System.Windows.Forms.ListBox
    ''' <summary>
    ''' Starts at 0, which is also the first valid ListBox index.
    ''' </summary>
    Private prevMoveToIndex As Int32
    Private oSYRITRAPivotStats As PivotStats.NFLStatsPivot
    ''' <summary>
    ''' Nothing until a table is assigned. Since DataTable members are imported, shared members of
    ''' DataTable can be used without qualification in this file.
    ''' </summary>
    Private tableSearchResults As DataTable
    Private bNewSearch As Boolean
    ''' <summary>
    ''' Unlike mMarkHashTable, this one is not created with New and stays Nothing until a table is
    ''' assigned.
    ''' </summary>
    Private mPlaysHashTable As Hashtable
    Private mAggStatsWorker As AggStatsWorker
    Private ID As Int32
    'End Pivot Addition
    Private mIndentLevels As Integer

    'Attendee Mode


    'Menu Search
    Dim arrMenuFindPlays As ArrayList
    ''' <summary>
    ''' Neither find list is created here, so both are Nothing until assigned.
    ''' </summary>
    Dim arrMenuFindPlaylists As ArrayList

    ''' <summary>
    ''' These audio format values are independent Int32 fields, and nothing here ties them together.
    ''' For consistent 16-bit signed PCM, bits per sample of 16 means two bytes per sample and a
    ''' peak magnitude of 32767, and two channels make each frame 2 × 2 = 4 bytes.
    ''' </summary>
    Dim _sample_rate As Int32
    Dim _bits_per_sample As Int32
    Dim _channels As Int32
    Dim _bytes_per_sample As Int32
    Dim _max_audio_value As Int32

    ''' <summary>
    ''' UInteger runs from 0 to 4,294,967,295. With VB's default overflow checks, incrementing it
    ''' past the top throws OverflowException instead of wrapping to 0.
    ''' </summary>
    Dim _update_counter As UInteger
    ''' <summary>
    ''' A Mutex belongs to the thread that acquired it, so only that thread can call ReleaseMutex. A
    ''' thread that ends while holding it leaves it abandoned, and the next WaitOne then raises
    ''' AbandonedMutexException.
    ''' </summary>
    Private _mutex As System.Threading.Mutex
    ''' <summary>
    ''' List(Of T) does no locking of its own, so reading and writing it from different threads at
    ''' once needs an external lock.
    ''' </summary>
    Private _audio_levels As List(Of Int32)
    Private m_Player As WaveLib.WaveOutPlayer
    Private m_Recorder As WaveLib.WaveInRecorder
    Private m_Fifo As WaveLib.FifoStream
    ''' <summary>
    ''' Both buffers start as Nothing. An array's length is fixed once it is created, so a buffer of
    ''' a different size needs a new array or ReDim.
    ''' </summary>
    Private m_PlayBuffer As Byte()
    Private m_RecBuffer As Byte()
    Dim bVolumeMutedBefore As Boolean
    ''' <summary>
    ''' UInt32 cannot hold negative values; assigning a negative Integer raises OverflowException
    ''' under the default overflow checks.
    ''' </summary>
    Dim mTopSizeBefore As UInt32
    Dim mBottomSizeBefore As UInt32

    ''' <summary>
    ''' The handle parameter is an Integer, unlike the IntPtr handles in the declarations below, so
    ''' a Control.Handle must be converted with ToInt32 before it is passed. Windows grants the
    ''' foreground only when its foreground rules allow it; otherwise the call fails and the
    ''' window's taskbar button may flash instead.
    ''' </summary>
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As Integer) As Integer
    ''' <summary>
    ''' Passing True for fAltTab tells Windows the switch is being made as if through Alt+Tab.
    ''' </summary>
    Public Declare Sub SwitchToThisWindow Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal fAltTab As Boolean)
    ''' <summary>
    ''' A nonzero fAttach joins the input state of the two threads and zero separates them. While
    ''' joined, they share focus and key state, so each attach needs a matching detach.
    ''' </summary>
    Public Declare Function AttachThreadInput Lib "user32" (ByVal idAttach As Integer, ByVal idAttachTo As Integer, ByVal fAttach As Integer) As Integer
    ''' <summary>
    ''' Returns the id of the thread that created the window, which fits the Integer thread ids that
    ''' AttachThreadInput takes. lpdwProcessId receives the process id, and passing IntPtr.Zero
    ''' skips it.
    ''' </summary>
    Public Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hwnd As IntPtr, ByVal lpdwProcessId As IntPtr) As Integer
    ''' <summary>
    ''' Can return IntPtr.Zero, for example while activation is passing between windows, so the
    ''' result needs a check before use.
    ''' </summary>
    Public Declare Function GetForegroundWindow Lib "user32" () As IntPtr

End Class
