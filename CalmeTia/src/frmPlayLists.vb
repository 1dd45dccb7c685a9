' Holds the state of the playlist dialog: the designer-built toolbar buttons, menus, list view and
' buttons, plus colors, icons, drag-and-drop tracking, column references, clipboard contents, and
' cloud download workers and timers. It also declares the events the form raises for playlist play
' requests and for the outcome of cloud initialization. Only gsisData, invalidChars,
' taggedMediaItems, mCloudColumns and mFrmDownloadManager have initializers, so every other field
' starts at its type's default: Nothing, zero, False or Color.Empty.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Threading
Imports CloudDownloadService
Imports SYRITRA.PowerPoint
Imports SYRITRAEncryption
Imports JalnoTra
Imports CalmeTia.ApiClient
Imports CalmeTia.FileWriter
Imports CalmeTia.MediaOrganizerService
Imports CalmeTia.Models
Imports CalmeTia.Playlist
Imports Telerik.WinControls.UI

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPlayLists
    Inherits VisionDialogFormBase

    Implements Models.ISubscriber

#Region "Private fields"

    ''' <summary>
    ''' Disposing this container also disposes every component added to it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these control fields are WithEvents, assigning a new control detaches Handles-bound
    ''' event handlers from the old one and attaches them to the new one.
    ''' </summary>
    Friend WithEvents cbtnPlaylistDelete As CommandBarButton
    Friend WithEvents cbtnPlaylistTag As CommandBarButton
    Friend WithEvents cmnuCloudRoot As RadContextMenu
    Friend WithEvents rmnuCloudLogout As RadMenuItem
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents cbtnPlaylistRestore As CommandBarButton
    Friend WithEvents CommandBarSeparator2 As CommandBarSeparator
    Friend WithEvents cbtnPlaylistEmptyRecycleBin As CommandBarButton
    Friend WithEvents CommandBarSeparator3 As CommandBarSeparator
    Friend WithEvents cbtnPlaylistSendTo As CommandBarButton
    Friend WithEvents CommandBarSeparator4 As CommandBarSeparator
    Friend WithEvents cbtnPlaylistSortChildPlaylists As CommandBarButton
    Friend WithEvents CommandBarSeparator5 As CommandBarSeparator
    Friend WithEvents cbtnPlaylistExport As CommandBarButton
    Friend WithEvents cbtnPlaylistExportToPP As CommandBarButton
    Friend WithEvents cbtnPlaylistExtractVideoClips As CommandBarButton
    Friend WithEvents cbtnPlaylistTakeOffline As CommandBarButton
    Friend WithEvents CommandBarSeparator6 As CommandBarSeparator
    Friend WithEvents cbddPlaylistImport As CommandBarDropDownButton
    Friend WithEvents rmnuPlaylistImportXml As RadMenuItem
    Friend WithEvents rmnuPlaylistImportTxt As RadMenuItem
    Friend WithEvents CommandBarSeparator7 As CommandBarSeparator
    Friend WithEvents cbtnPlaylistPrint As CommandBarButton
    Friend WithEvents CommandBarSeparator8 As CommandBarSeparator
    Friend WithEvents cbtnPlaylistProperties As CommandBarButton
    Friend WithEvents cMnuDelMediaItem As ContextMenuStrip
    Friend WithEvents cmnuRestoreMediaItem As ToolStripMenuItem
    Friend WithEvents cmnuRestoreMediaItemSeparator As ToolStripSeparator
    Friend WithEvents cmnuPlayMediaItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuLoadGameMediaItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCutMediaItem As ToolStripMenuItem
    Friend WithEvents mnuCopyMediaItem As ToolStripMenuItem
    Friend WithEvents mnuDeleteMediaItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDuplicateMediaItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cMnuSendToMediaItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cMnuEditVideoClipMediaItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuAddMissingAnglesMediaItem As ToolStripMenuItem
    Friend WithEvents cmnuAddMissingChunksMediaItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCloudDownloadItems As Button
    Friend WithEvents lblCloudPlaylistCreatedDate As Label
    Friend WithEvents btnCloudDownloadManager As Button
    Friend WithEvents lblCloudPlaylistName As Label
    Friend WithEvents btnClose As Button
    Friend WithEvents rlvwPlaylistItems As RadListView

#End Region

#Region "Private fields CloudDownloads"

    ''' <summary>
    ''' A ReadOnly field can be assigned only in its declaration or in a constructor. With no
    ''' initializer, each color stays Color.Empty until a constructor sets it.
    ''' </summary>
    Private ReadOnly HoverItemBackColor As Color
    Private ReadOnly NodeDropBackColor As Color
    Private ReadOnly SelectedItemBgColor As Color
    Private ReadOnly SeparatorLineColor As Color

    ''' <summary>
    ''' This is a compile-time constant shared by all instances. In a class, a Const with no access
    ''' modifier is Private.
    ''' </summary>
    Const SeparatorLineWidth As Int32 = 1

    Private ReadOnly PlaylistIcon As Image
    Private ReadOnly PlaylistHamburgerMenuIcon As Image
    Private ReadOnly PlaylistMediaIcon As Image

    ''' <summary>
    ''' Like the icons above, this is ReadOnly with no initializer, so it is Nothing unless a
    ''' constructor assigns it.
    ''' </summary>
    Private ReadOnly mediaPlayer As AxCalroMex.AxCalroMexAx
    ''' <summary>
    ''' SynchronizedCollection locks around each Add, Remove and indexer call, so the UI thread and
    ''' worker threads can call them without interleaving.
    ''' </summary>
    Private ReadOnly mediaCenterRequests As SynchronizedCollection(Of S3Request)
    Private cameraAngleSelections As List(Of CameraAngleSelection)
    Private initializingPlayLists As Boolean
    Private beganSearch As Boolean

    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handlers can touch controls
    ''' directly.
    ''' </summary>
    Private WithEvents cloudPingTimer As System.Windows.Forms.Timer
    Private recycleBinNode As RadTreeNode

    ''' <summary>
    ''' DoWork runs on a thread-pool thread. ProgressChanged and RunWorkerCompleted are raised on
    ''' the synchronization context that was current when RunWorkerAsync was called.
    ''' </summary>
    Private WithEvents cloudBackgroundWorker As BackgroundWorker

#End Region

#Region "Public fields CloudDownloads"

    Public Event CloudInitError As CloudInitErrorEventHandler

    Public Event CloudInitComplete As CloudInitCompleteEventHandler

#End Region

#Region "Private Fields"

    ''' <summary>
    ''' This starts as Nothing, so it must be assigned before any service call goes through it.
    ''' </summary>
    Private client As MediaOrganizerService.IMediaOrganizerService

    ''' <summary>
    ''' The three integers start at 0.
    ''' </summary>
    Private sortedColPlayList As Integer
    Private sortedColPlaylistItems As Integer
    Private prevIndex As Integer

    ' mod 20250304 A
    Private prevBackColor As Color
    Private prevForeColor As Color
    ' mod 20250304 E

    Private cancelLoadMediaItems As Boolean

    ' mod 20250313 A
    Private shadowPanel As Panel
    ' mod 20250313 E
    Private playPreviousDragOver As ListViewDataItem

    ' mod clipboardCommand 2025-03-13
    Private clipboardData As Object
    Private clipboardCommand As String
    ' end mod 

    ' mod 20250517
    '   create member (private, module-level) variables for current GSISData for use 
    '   in other methods on the Playlist form.
    Private gsisData As New GSISData
    ' end mod 20250517

    Private totalExtractedCount As Integer
    ''' <summary>
    ''' Together with totalExtractedCount, this starts at 0 for each new form instance.
    ''' </summary>
    Private currentExtractedItem As Integer

    ' mod 20250512 A
    ' create an array of Char variables that used in the CleanFileName() function to replace
    ' invalid characters in generated file names.
    Private invalidChars() As Char = System.IO.Path.GetInvalidFileNameChars
    ' end mod 20250512

    Private taggedMediaItems As New ArrayList

    ''' <summary>
    ''' This is Nothing until assigned.
    ''' </summary>
    Private notifier As INotifier

    Private ReadOnly AltItemBackgroundColor1 As Color
    Private ReadOnly AltItemBackgroundColor2 As Color


    Private nodePreviousDragOver As RadTreeNode
    Private nodeCurrentDragOver As RadTreeNode
    ''' <summary>
    ''' As a DateTime this starts at DateTime.MinValue.
    ''' </summary>
    Private nodeDragOverTime As DateTime

    ''' <summary>
    ''' These column references are Nothing until assigned.
    ''' </summary>
    Private columnNum As ListViewDetailColumn
    Private columnItemGamekey As ListViewDetailColumn
    Private columnItemPlayId As ListViewDetailColumn

    Private columnSrc As ListViewDetailColumn
    Private columnName As ListViewDetailColumn
    Private columnDesc As ListViewDetailColumn
    Private columnTempCol As ListViewDetailColumn

#End Region

#Region "Friend Fields"

    ' used when adding media items to playlists.
    Friend selectGameForm As frmSelectGame
    ''' <summary>
    ''' This is Friend, so other code in the same assembly can set it directly.
    ''' </summary>
    Friend mParentForm As Form

    ''' <summary>
    ''' This holds no form until assigned.
    ''' </summary>
    Private editVideoForm As frmTrimVideo

#End Region

#Region "Events"

    ' modified 2025-02-26
    '  Event declaration changed to use a specific type for the data arguent
    '  instead of - Object.
    Public Event PlayListPlay As EventHandler(Of List(Of Play))

    ''' <summary>
    ''' EventHandler(Of T) passes the sender plus a PlaylistPlaySelectedEventArgs as the e argument.
    ''' </summary>
    Public Event PlayListPlaySelected As EventHandler(Of PlaylistPlaySelectedEventArgs)
    ' End mod 2025-02-26

#End Region

#Region "Cloud Fields"

    ''' <summary>
    ''' The list is created empty with each form instance.
    ''' </summary>
    Private mCloudColumns As New List(Of ColumnHeader)

    Private mWMILatest As WSMediaItems

    ''' <summary>
    ''' Declaring this with New creates a download manager form with each playlist form, and its
    ''' Handles-bound handlers are attached at that point.
    ''' </summary>
    Private WithEvents mFrmDownloadManager As New frmCloudDownloadManager

    ''' <summary>
    ''' This starts False.
    ''' </summary>
    Private mQueueingCloudDownloads As Boolean

    ''' <summary>
    ''' The two IDs start at 0.
    ''' </summary>
    Private mCloudDownloadedPlaylistID As Integer

    Private mCloudDownloadedMediaItemID As Integer

    ''' <summary>
    ''' Like cloudBackgroundWorker, DoWork runs off the UI thread, and completion is raised back on
    ''' the starting context.
    ''' </summary>
    Private WithEvents mCloudWorker As BackgroundWorker

    ''' <summary>
    ''' This is Nothing until assigned.
    ''' </summary>
    Private oNodeCloudRoot As RadTreeNode

    ''' <summary>
    ''' Ticks arrive on the UI thread.
    ''' </summary>
    Private WithEvents mCloudPing As System.Windows.Forms.Timer

#End Region

#Region "Clipboard Fields"

    ''' <summary>
    ''' This is typed Object, so any value can be stored and callers must cast it back.
    ''' </summary>
    Private mClipboardData As Object

    Private mClipboardCommand As String

#End Region

    ''' <summary>
    ''' This is Nothing until a control is stored.
    ''' </summary>
    Private lastFocus As Control

End Class
