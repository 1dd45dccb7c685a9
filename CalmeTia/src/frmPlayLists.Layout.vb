Imports Telerik.WinControls.UI
Imports System.ComponentModel

Partial Class frmPlayLists

    ''' <summary>
    ''' The playlist command bar and breadcrumb above the playlist tree (left) and the playlist items (right), with the cloud playlist details, the context menus and Apply/Close.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim pnlButtons As New Panel()
        pnlButtons.Dock = DockStyle.Bottom
        pnlButtons.Height = 40
        Me.cbtnPlaylistDelete = New CommandBarButton()
        Me.cbtnPlaylistTag = New CommandBarButton()
        Me.cmnuCloudRoot = New RadContextMenu()
        Me.rmnuCloudLogout = New RadMenuItem()
        Me.SaveFileDialog1 = New SaveFileDialog()
        Me.OpenFileDialog1 = New OpenFileDialog()
        Me.cbtnPlaylistRestore = New CommandBarButton()
        Me.CommandBarSeparator2 = New CommandBarSeparator()
        Me.cbtnPlaylistEmptyRecycleBin = New CommandBarButton()
        Me.CommandBarSeparator3 = New CommandBarSeparator()
        Me.cbtnPlaylistSendTo = New CommandBarButton()
        Me.CommandBarSeparator4 = New CommandBarSeparator()
        Me.cbtnPlaylistSortChildPlaylists = New CommandBarButton()
        Me.CommandBarSeparator5 = New CommandBarSeparator()
        Me.cbtnPlaylistExport = New CommandBarButton()
        Me.cbtnPlaylistExportToPP = New CommandBarButton()
        Me.cbtnPlaylistExtractVideoClips = New CommandBarButton()
        Me.cbtnPlaylistTakeOffline = New CommandBarButton()
        Me.CommandBarSeparator6 = New CommandBarSeparator()
        Me.cbddPlaylistImport = New CommandBarDropDownButton()
        Me.rmnuPlaylistImportXml = New RadMenuItem()
        Me.rmnuPlaylistImportTxt = New RadMenuItem()
        Me.CommandBarSeparator7 = New CommandBarSeparator()
        Me.cbtnPlaylistPrint = New CommandBarButton()
        Me.CommandBarSeparator8 = New CommandBarSeparator()
        Me.cbtnPlaylistProperties = New CommandBarButton()
        Me.cMnuDelMediaItem = New ContextMenuStrip()
        Me.cmnuRestoreMediaItem = New ToolStripMenuItem()
        Me.cmnuRestoreMediaItemSeparator = New ToolStripSeparator()
        Me.cmnuPlayMediaItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuLoadGameMediaItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCutMediaItem = New ToolStripMenuItem()
        Me.mnuCopyMediaItem = New ToolStripMenuItem()
        Me.mnuDeleteMediaItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDuplicateMediaItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuSendToMediaItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuEditVideoClipMediaItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuAddMissingAnglesMediaItem = New ToolStripMenuItem()
        Me.cmnuAddMissingChunksMediaItem = New ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCloudDownloadItems = New Button()
        Me.lblCloudPlaylistCreatedDate = New Label()
        Me.btnCloudDownloadManager = New Button()
        Me.lblCloudPlaylistName = New Label()
        Me.btnClose = New Button()
        Me.rlvwPlaylistItems = New RadListView()
        Me.cloudPingTimer = New System.Windows.Forms.Timer()
        Me.cloudBackgroundWorker = New BackgroundWorker()
        Me.cmnuPlaylist = New System.Windows.Forms.ContextMenuStrip()
        Me.cMnuRestorePlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRestoreSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuNewPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuPlayPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuRefreshPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuCutPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCopyPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPastePlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuDeletePlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuAddPlaylistShortcut = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuEmptyRecycleBin = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuSendToPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuSortPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuExportPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuExportPlaylistPP = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuExtractPlaylistVideo = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuTakeOfflinePlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuImportPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuImportPlaylistXML = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuImportPlaylistTXT = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuPrintPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuPropertiesPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCloudPlaylist = New System.Windows.Forms.ContextMenuStrip()
        Me.mnuCloudRefreshPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New ToolTip()
        Me.rcbrPlaylistTools = New Telerik.WinControls.UI.RadCommandBar()
        Me.cbrowMain = New Telerik.WinControls.UI.CommandBarRowElement()
        Me.CommandBarStripElement1 = New Telerik.WinControls.UI.CommandBarStripElement()
        Me.cbtnPlaylistNew = New Telerik.WinControls.UI.CommandBarButton()
        Me.CommandBarStripElement2 = New Telerik.WinControls.UI.CommandBarStripElement()
        Me.cbtnPlaylistRefresh = New Telerik.WinControls.UI.CommandBarButton()
        Me.bcrmbPlaylistTree = New Telerik.WinControls.UI.RadBreadCrumb()
        Me.CommandBarSeparator1 = New Telerik.WinControls.UI.CommandBarSeparator()
        Me.cbtnPlaylistCut = New Telerik.WinControls.UI.CommandBarButton()
        Me.cbtnPlaylistCopy = New Telerik.WinControls.UI.CommandBarButton()
        Me.cbtnPlaylistPaste = New Telerik.WinControls.UI.CommandBarButton()
        Me.cMnuExtractVideoClipsMediaItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuPropertiesMediaItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cbtnLoadGame = New Telerik.WinControls.UI.CommandBarButton()
        Me.CommandBarSeparator9 = New Telerik.WinControls.UI.CommandBarSeparator()
        Me.cbtnCutMediaItem = New Telerik.WinControls.UI.CommandBarButton()
        Me.cbtnCopyMediaItem = New Telerik.WinControls.UI.CommandBarButton()
        Me.cbtnDeleteMediaItem = New Telerik.WinControls.UI.CommandBarButton()
        Me.cbtnDuplicateMediaItem = New Telerik.WinControls.UI.CommandBarButton()
        Me.CommandBarSeparator10 = New Telerik.WinControls.UI.CommandBarSeparator()
        Me.cbtnSendMediaItem = New Telerik.WinControls.UI.CommandBarButton()
        Me.cbtnEditVideoClip = New Telerik.WinControls.UI.CommandBarButton()
        Me.cbtnAddMissingAngles = New Telerik.WinControls.UI.CommandBarButton()
        Me.cbtnAddMissingChunks = New Telerik.WinControls.UI.CommandBarButton()
        Me.cbtnMediaItemExtractVideoClips = New Telerik.WinControls.UI.CommandBarButton()
        Me.CommandBarSeparator11 = New Telerik.WinControls.UI.CommandBarSeparator()
        Me.cbtnMediaItemProperties = New Telerik.WinControls.UI.CommandBarButton()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.CommandBarRowElement1 = New Telerik.WinControls.UI.CommandBarRowElement()
        Me.spltPlaylistSplitter = New Telerik.WinControls.UI.RadSplitContainer()
        Me.spnlPlaylistLeftPanel = New Telerik.WinControls.UI.SplitPanel()
        Me.spnlPlaylistRightPanel = New Telerik.WinControls.UI.SplitPanel()
        Me.trvPlayLists = New Telerik.WinControls.UI.RadTreeView()
        Me.lblPlaylists = New Label()
        Me.colNum = New ColumnHeader()
        Me.colItemGamekey = New ColumnHeader()
        Me.colItemPlayId = New ColumnHeader()
        Me.colSrc = New ColumnHeader()
        Me.colName = New ColumnHeader()
        Me.colDesc = New ColumnHeader()
        Me.tempColumn = New ColumnHeader()
        Me.panelCloudPlaylistDetails = New Telerik.WinControls.UI.RadPanel()
        Me.grpCloudVideoSelection = New NFLGroupBox()
        Me.chkCloudEndzone2 = New CheckBox()
        Me.chkCloudAll29 = New CheckBox()
        Me.chkCloudNetwork = New CheckBox()
        Me.chkCloudEndzone = New CheckBox()
        Me.chkCloudSideline = New CheckBox()
        Me.lvwCloudMediaItems = New ListView()
        Me.ColumnHeader6 = New ColumnHeader()
        Me.ColumnHeader1 = New ColumnHeader()
        Me.ColumnHeader2 = New ColumnHeader()
        Me.ColumnHeader3 = New ColumnHeader()
        Me.ColumnHeader4 = New ColumnHeader()
        Me.ColumnHeader5 = New ColumnHeader()
        Me.lblCloudStatusMediaItems = New Label()
        Me.lblCloudStatusPlaylist = New Label()
        Me.lblCloudInitError = New Label()
        Me.picCloudLarge = New PictureBox()
        Me.btnCloudDownloadPlaylist = New Button()

        'cbtnPlaylistDelete
        Me.cbtnPlaylistDelete.Name = "cbtnPlaylistDelete"
        Me.cbtnPlaylistDelete.Text = "Delete"
        'cbtnPlaylistTag
        Me.cbtnPlaylistTag.Name = "cbtnPlaylistTag"
        Me.cbtnPlaylistTag.Text = "Tag"
        'cmnuCloudRoot
        'rmnuCloudLogout
        Me.rmnuCloudLogout.Name = "rmnuCloudLogout"
        Me.rmnuCloudLogout.Text = "Log Out"
        'SaveFileDialog1
        'OpenFileDialog1
        'cbtnPlaylistRestore
        Me.cbtnPlaylistRestore.Name = "cbtnPlaylistRestore"
        Me.cbtnPlaylistRestore.Text = "Restore"
        'CommandBarSeparator2
        Me.CommandBarSeparator2.Name = "CommandBarSeparator2"
        'cbtnPlaylistEmptyRecycleBin
        Me.cbtnPlaylistEmptyRecycleBin.Name = "cbtnPlaylistEmptyRecycleBin"
        Me.cbtnPlaylistEmptyRecycleBin.Text = "Empty Recycle Bin"
        'CommandBarSeparator3
        Me.CommandBarSeparator3.Name = "CommandBarSeparator3"
        'cbtnPlaylistSendTo
        Me.cbtnPlaylistSendTo.Name = "cbtnPlaylistSendTo"
        Me.cbtnPlaylistSendTo.Text = "Send To"
        'CommandBarSeparator4
        Me.CommandBarSeparator4.Name = "CommandBarSeparator4"
        'cbtnPlaylistSortChildPlaylists
        Me.cbtnPlaylistSortChildPlaylists.Name = "cbtnPlaylistSortChildPlaylists"
        Me.cbtnPlaylistSortChildPlaylists.Text = "Sort"
        'CommandBarSeparator5
        Me.CommandBarSeparator5.Name = "CommandBarSeparator5"
        'cbtnPlaylistExport
        Me.cbtnPlaylistExport.Name = "cbtnPlaylistExport"
        Me.cbtnPlaylistExport.Text = "Export"
        'cbtnPlaylistExportToPP
        Me.cbtnPlaylistExportToPP.Name = "cbtnPlaylistExportToPP"
        Me.cbtnPlaylistExportToPP.Text = "Export To PowerPoint"
        'cbtnPlaylistExtractVideoClips
        Me.cbtnPlaylistExtractVideoClips.Name = "cbtnPlaylistExtractVideoClips"
        Me.cbtnPlaylistExtractVideoClips.Text = "Extract Video Clips"
        'cbtnPlaylistTakeOffline
        Me.cbtnPlaylistTakeOffline.Name = "cbtnPlaylistTakeOffline"
        Me.cbtnPlaylistTakeOffline.Text = "Take Offline"
        'CommandBarSeparator6
        Me.CommandBarSeparator6.Name = "CommandBarSeparator6"
        'cbddPlaylistImport
        Me.cbddPlaylistImport.Name = "cbddPlaylistImport"
        Me.cbddPlaylistImport.Text = "Import"
        'rmnuPlaylistImportXml
        Me.rmnuPlaylistImportXml.Name = "rmnuPlaylistImportXml"
        Me.rmnuPlaylistImportXml.Text = "XML..."
        'rmnuPlaylistImportTxt
        Me.rmnuPlaylistImportTxt.Name = "rmnuPlaylistImportTxt"
        Me.rmnuPlaylistImportTxt.Text = "Text..."
        'CommandBarSeparator7
        Me.CommandBarSeparator7.Name = "CommandBarSeparator7"
        'cbtnPlaylistPrint
        Me.cbtnPlaylistPrint.Name = "cbtnPlaylistPrint"
        Me.cbtnPlaylistPrint.Text = "Print"
        'CommandBarSeparator8
        Me.CommandBarSeparator8.Name = "CommandBarSeparator8"
        'cbtnPlaylistProperties
        Me.cbtnPlaylistProperties.Name = "cbtnPlaylistProperties"
        Me.cbtnPlaylistProperties.Text = "Properties"
        'cMnuDelMediaItem
        'cmnuRestoreMediaItem
        Me.cmnuRestoreMediaItem.Name = "cmnuRestoreMediaItem"
        Me.cmnuRestoreMediaItem.Text = "Restore Media Item"
        'cmnuRestoreMediaItemSeparator
        'cmnuPlayMediaItem
        Me.cmnuPlayMediaItem.Name = "cmnuPlayMediaItem"
        Me.cmnuPlayMediaItem.Text = "Play Media Item"
        'ToolStripSeparator19
        'cmnuLoadGameMediaItem
        Me.cmnuLoadGameMediaItem.Name = "cmnuLoadGameMediaItem"
        Me.cmnuLoadGameMediaItem.Text = "Load Game Media Item"
        'ToolStripSeparator4
        'mnuCutMediaItem
        Me.mnuCutMediaItem.Name = "mnuCutMediaItem"
        Me.mnuCutMediaItem.Text = "Cut Media Item"
        'mnuCopyMediaItem
        Me.mnuCopyMediaItem.Name = "mnuCopyMediaItem"
        Me.mnuCopyMediaItem.Text = "Copy Media Item"
        'mnuDeleteMediaItem
        Me.mnuDeleteMediaItem.Name = "mnuDeleteMediaItem"
        Me.mnuDeleteMediaItem.Text = "Delete Media Item"
        'mnuDuplicateMediaItem
        Me.mnuDuplicateMediaItem.Name = "mnuDuplicateMediaItem"
        Me.mnuDuplicateMediaItem.Text = "Duplicate Media Item"
        'ToolStripSeparator20
        'cMnuSendToMediaItem
        Me.cMnuSendToMediaItem.Name = "cMnuSendToMediaItem"
        Me.cMnuSendToMediaItem.Text = "Send To Media Item"
        'ToolStripSeparator17
        'cMnuEditVideoClipMediaItem
        Me.cMnuEditVideoClipMediaItem.Name = "cMnuEditVideoClipMediaItem"
        Me.cMnuEditVideoClipMediaItem.Text = "Edit Video Clip Media Item"
        'cmnuAddMissingAnglesMediaItem
        Me.cmnuAddMissingAnglesMediaItem.Name = "cmnuAddMissingAnglesMediaItem"
        Me.cmnuAddMissingAnglesMediaItem.Text = "Add Missing Angles Media Item"
        'cmnuAddMissingChunksMediaItem
        Me.cmnuAddMissingChunksMediaItem.Name = "cmnuAddMissingChunksMediaItem"
        Me.cmnuAddMissingChunksMediaItem.Text = "Add Missing Chunks Media Item"
        'ToolStripSeparator18
        'btnCloudDownloadItems
        Me.btnCloudDownloadItems.Name = "btnCloudDownloadItems"
        Me.btnCloudDownloadItems.Text = "Download Items"
        Me.btnCloudDownloadItems.Location = New Point(140, 430)
        Me.btnCloudDownloadItems.Size = New Size(130, 26)
        'lblCloudPlaylistCreatedDate
        Me.lblCloudPlaylistCreatedDate.Name = "lblCloudPlaylistCreatedDate"
        Me.lblCloudPlaylistCreatedDate.Text = ""
        Me.lblCloudPlaylistCreatedDate.Location = New Point(60, 24)
        Me.lblCloudPlaylistCreatedDate.AutoSize = True
        'btnCloudDownloadManager
        Me.btnCloudDownloadManager.Name = "btnCloudDownloadManager"
        Me.btnCloudDownloadManager.Text = "0"
        Me.btnCloudDownloadManager.Location = New Point(276, 430)
        Me.btnCloudDownloadManager.Size = New Size(40, 26)
        'lblCloudPlaylistName
        Me.lblCloudPlaylistName.Name = "lblCloudPlaylistName"
        Me.lblCloudPlaylistName.Text = ""
        Me.lblCloudPlaylistName.Location = New Point(60, 4)
        Me.lblCloudPlaylistName.AutoSize = True
        'btnClose
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Text = "Close"
        Me.btnClose.Location = New Point(686, 8)
        Me.btnClose.Size = New Size(80, 26)
        'rlvwPlaylistItems
        Me.rlvwPlaylistItems.Name = "rlvwPlaylistItems"
        Me.rlvwPlaylistItems.Dock = DockStyle.Fill
        Me.rlvwPlaylistItems.ViewType = ListViewType.DetailsView
        Me.rlvwPlaylistItems.ContextMenuStrip = Me.cMnuDelMediaItem
        Me.rlvwPlaylistItems.Columns.Add(New ListViewDetailColumn("colNum", "#"))
        Me.rlvwPlaylistItems.Columns.Add(New ListViewDetailColumn("colItemGamekey", "Game Key"))
        Me.rlvwPlaylistItems.Columns.Add(New ListViewDetailColumn("colItemPlayId", "Play ID"))
        Me.rlvwPlaylistItems.Columns.Add(New ListViewDetailColumn("colSrc", "Source"))
        Me.rlvwPlaylistItems.Columns.Add(New ListViewDetailColumn("colName", "Name"))
        Me.rlvwPlaylistItems.Columns.Add(New ListViewDetailColumn("colDesc", "Description"))
        Me.rlvwPlaylistItems.Columns.Add(New ListViewDetailColumn("tempColumn", ""))
        'cloudPingTimer
        'cloudBackgroundWorker
        'cmnuPlaylist
        'cMnuRestorePlaylist
        Me.cMnuRestorePlaylist.Name = "cMnuRestorePlaylist"
        Me.cMnuRestorePlaylist.Text = "Restore Playlist"
        'cmnuRestoreSeparator
        'cMnuNewPlaylist
        Me.cMnuNewPlaylist.Name = "cMnuNewPlaylist"
        Me.cMnuNewPlaylist.Text = "New Playlist"
        'cMnuPlayPlaylist
        Me.cMnuPlayPlaylist.Name = "cMnuPlayPlaylist"
        Me.cMnuPlayPlaylist.Text = "Play Playlist"
        'cMnuRefreshPlaylist
        Me.cMnuRefreshPlaylist.Name = "cMnuRefreshPlaylist"
        Me.cMnuRefreshPlaylist.Text = "Refresh Playlist"
        'ToolStripSeparator24
        'cmnuCutPlaylist
        Me.cmnuCutPlaylist.Name = "cmnuCutPlaylist"
        Me.cmnuCutPlaylist.Text = "Cut Playlist"
        'cmnuCopyPlaylist
        Me.cmnuCopyPlaylist.Name = "cmnuCopyPlaylist"
        Me.cmnuCopyPlaylist.Text = "Copy Playlist"
        'cmnuPastePlaylist
        Me.cmnuPastePlaylist.Name = "cmnuPastePlaylist"
        Me.cmnuPastePlaylist.Text = "Paste Playlist"
        'cMnuDeletePlaylist
        Me.cMnuDeletePlaylist.Name = "cMnuDeletePlaylist"
        Me.cMnuDeletePlaylist.Text = "Delete Playlist"
        'cmnuAddPlaylistShortcut
        Me.cmnuAddPlaylistShortcut.Name = "cmnuAddPlaylistShortcut"
        Me.cmnuAddPlaylistShortcut.Text = "Add Playlist Shortcut"
        'cMnuEmptyRecycleBin
        Me.cMnuEmptyRecycleBin.Name = "cMnuEmptyRecycleBin"
        Me.cMnuEmptyRecycleBin.Text = "Empty Recycle Bin"
        'ToolStripSeparator1
        'cMnuSendToPlaylist
        Me.cMnuSendToPlaylist.Name = "cMnuSendToPlaylist"
        Me.cMnuSendToPlaylist.Text = "Send To Playlist"
        'ToolStripSeparator2
        'cmnuSortPlaylist
        Me.cmnuSortPlaylist.Name = "cmnuSortPlaylist"
        Me.cmnuSortPlaylist.Text = "Sort Playlist"
        'ToolStripSeparator15
        'cMnuExportPlaylist
        Me.cMnuExportPlaylist.Name = "cMnuExportPlaylist"
        Me.cMnuExportPlaylist.Text = "Export Playlist"
        'cMnuExportPlaylistPP
        Me.cMnuExportPlaylistPP.Name = "cMnuExportPlaylistPP"
        Me.cMnuExportPlaylistPP.Text = "Export Playlist PP"
        'cMnuExtractPlaylistVideo
        Me.cMnuExtractPlaylistVideo.Name = "cMnuExtractPlaylistVideo"
        Me.cMnuExtractPlaylistVideo.Text = "Extract Playlist Video"
        'cMnuTakeOfflinePlaylist
        Me.cMnuTakeOfflinePlaylist.Name = "cMnuTakeOfflinePlaylist"
        Me.cMnuTakeOfflinePlaylist.Text = "Take Offline Playlist"
        'ToolStripSeparator3
        'cMnuImportPlaylist
        Me.cMnuImportPlaylist.Name = "cMnuImportPlaylist"
        Me.cMnuImportPlaylist.Text = "Import Playlist"
        'cMnuImportPlaylistXML
        Me.cMnuImportPlaylistXML.Name = "cMnuImportPlaylistXML"
        Me.cMnuImportPlaylistXML.Text = "Import Playlist XML"
        'cMnuImportPlaylistTXT
        Me.cMnuImportPlaylistTXT.Name = "cMnuImportPlaylistTXT"
        Me.cMnuImportPlaylistTXT.Text = "Import Playlist TXT"
        'ToolStripSeparator5
        'cMnuPrintPlaylist
        Me.cMnuPrintPlaylist.Name = "cMnuPrintPlaylist"
        Me.cMnuPrintPlaylist.Text = "Print Playlist"
        'ToolStripSeparator16
        'cMnuPropertiesPlaylist
        Me.cMnuPropertiesPlaylist.Name = "cMnuPropertiesPlaylist"
        Me.cMnuPropertiesPlaylist.Text = "Properties Playlist"
        'cmnuCloudPlaylist
        'mnuCloudRefreshPlaylist
        Me.mnuCloudRefreshPlaylist.Name = "mnuCloudRefreshPlaylist"
        Me.mnuCloudRefreshPlaylist.Text = "Cloud Refresh Playlist"
        'ToolTip1
        'rcbrPlaylistTools
        Me.rcbrPlaylistTools.Name = "rcbrPlaylistTools"
        Me.rcbrPlaylistTools.Dock = DockStyle.Top
        Me.rcbrPlaylistTools.Height = 62
        Me.rcbrPlaylistTools.Rows.Add(Me.cbrowMain)
        Me.rcbrPlaylistTools.Rows.Add(Me.CommandBarRowElement1)
        'cbrowMain
        Me.cbrowMain.Strips.Add(Me.CommandBarStripElement1)
        Me.CommandBarRowElement1.Strips.Add(Me.CommandBarStripElement2)
        Me.CommandBarStripElement1.DesiredLocation = New PointF(0, 0)
        Me.CommandBarStripElement2.DesiredLocation = New PointF(0, 0)
        'CommandBarStripElement1
        Me.CommandBarStripElement1.Name = "CommandBarStripElement1"
        Me.CommandBarStripElement1.Items.AddRange(Me.cbtnPlaylistNew, Me.cbtnPlaylistRefresh, Me.CommandBarSeparator1, Me.cbtnPlaylistCut, Me.cbtnPlaylistCopy, Me.cbtnPlaylistPaste, Me.cbtnPlaylistDelete, Me.cbtnPlaylistTag, Me.cbtnPlaylistRestore, Me.CommandBarSeparator2, Me.cbtnPlaylistEmptyRecycleBin, Me.CommandBarSeparator3, Me.cbtnPlaylistSendTo, Me.CommandBarSeparator4, Me.cbtnPlaylistSortChildPlaylists, Me.CommandBarSeparator5, Me.cbtnPlaylistExport, Me.cbtnPlaylistExportToPP, Me.cbtnPlaylistExtractVideoClips, Me.cbtnPlaylistTakeOffline, Me.CommandBarSeparator6, Me.cbddPlaylistImport, Me.CommandBarSeparator7, Me.cbtnPlaylistPrint, Me.CommandBarSeparator8, Me.cbtnPlaylistProperties)
        'cbtnPlaylistNew
        Me.cbtnPlaylistNew.Name = "cbtnPlaylistNew"
        Me.cbtnPlaylistNew.Text = "New"
        'CommandBarStripElement2
        Me.CommandBarStripElement2.Name = "CommandBarStripElement2"
        Me.CommandBarStripElement2.Items.AddRange(Me.cbtnLoadGame, Me.CommandBarSeparator9, Me.cbtnCutMediaItem, Me.cbtnCopyMediaItem, Me.cbtnDeleteMediaItem, Me.cbtnDuplicateMediaItem, Me.CommandBarSeparator10, Me.cbtnSendMediaItem, Me.cbtnEditVideoClip, Me.cbtnAddMissingAngles, Me.cbtnAddMissingChunks, Me.cbtnMediaItemExtractVideoClips, Me.CommandBarSeparator11, Me.cbtnMediaItemProperties)
        'cbtnPlaylistRefresh
        Me.cbtnPlaylistRefresh.Name = "cbtnPlaylistRefresh"
        Me.cbtnPlaylistRefresh.Text = "Refresh"
        'bcrmbPlaylistTree
        Me.bcrmbPlaylistTree.Name = "bcrmbPlaylistTree"
        Me.bcrmbPlaylistTree.Dock = DockStyle.Top
        Me.bcrmbPlaylistTree.Height = 24
        Me.bcrmbPlaylistTree.DefaultTreeView = Me.trvPlayLists
        'CommandBarSeparator1
        Me.CommandBarSeparator1.Name = "CommandBarSeparator1"
        'cbtnPlaylistCut
        Me.cbtnPlaylistCut.Name = "cbtnPlaylistCut"
        Me.cbtnPlaylistCut.Text = "Cut"
        'cbtnPlaylistCopy
        Me.cbtnPlaylistCopy.Name = "cbtnPlaylistCopy"
        Me.cbtnPlaylistCopy.Text = "Copy"
        'cbtnPlaylistPaste
        Me.cbtnPlaylistPaste.Name = "cbtnPlaylistPaste"
        Me.cbtnPlaylistPaste.Text = "Paste"
        'cMnuExtractVideoClipsMediaItem
        Me.cMnuExtractVideoClipsMediaItem.Name = "cMnuExtractVideoClipsMediaItem"
        Me.cMnuExtractVideoClipsMediaItem.Text = "Extract Video Clips Media Item"
        'ToolStripSeparator6
        'cMnuPropertiesMediaItem
        Me.cMnuPropertiesMediaItem.Name = "cMnuPropertiesMediaItem"
        Me.cMnuPropertiesMediaItem.Text = "Properties Media Item"
        'cbtnLoadGame
        Me.cbtnLoadGame.Name = "cbtnLoadGame"
        Me.cbtnLoadGame.Text = "Load Game"
        'CommandBarSeparator9
        Me.CommandBarSeparator9.Name = "CommandBarSeparator9"
        'cbtnCutMediaItem
        Me.cbtnCutMediaItem.Name = "cbtnCutMediaItem"
        Me.cbtnCutMediaItem.Text = "Cut"
        'cbtnCopyMediaItem
        Me.cbtnCopyMediaItem.Name = "cbtnCopyMediaItem"
        Me.cbtnCopyMediaItem.Text = "Copy"
        'cbtnDeleteMediaItem
        Me.cbtnDeleteMediaItem.Name = "cbtnDeleteMediaItem"
        Me.cbtnDeleteMediaItem.Text = "Delete"
        'cbtnDuplicateMediaItem
        Me.cbtnDuplicateMediaItem.Name = "cbtnDuplicateMediaItem"
        Me.cbtnDuplicateMediaItem.Text = "Duplicate"
        'CommandBarSeparator10
        Me.CommandBarSeparator10.Name = "CommandBarSeparator10"
        'cbtnSendMediaItem
        Me.cbtnSendMediaItem.Name = "cbtnSendMediaItem"
        Me.cbtnSendMediaItem.Text = "Send To"
        'cbtnEditVideoClip
        Me.cbtnEditVideoClip.Name = "cbtnEditVideoClip"
        Me.cbtnEditVideoClip.Text = "Edit Video Clip"
        'cbtnAddMissingAngles
        Me.cbtnAddMissingAngles.Name = "cbtnAddMissingAngles"
        Me.cbtnAddMissingAngles.Text = "Add Missing Angles"
        'cbtnAddMissingChunks
        Me.cbtnAddMissingChunks.Name = "cbtnAddMissingChunks"
        Me.cbtnAddMissingChunks.Text = "Add Missing Chunks"
        'cbtnMediaItemExtractVideoClips
        Me.cbtnMediaItemExtractVideoClips.Name = "cbtnMediaItemExtractVideoClips"
        Me.cbtnMediaItemExtractVideoClips.Text = "Extract Video Clips"
        'CommandBarSeparator11
        Me.CommandBarSeparator11.Name = "CommandBarSeparator11"
        'cbtnMediaItemProperties
        Me.cbtnMediaItemProperties.Name = "cbtnMediaItemProperties"
        Me.cbtnMediaItemProperties.Text = "Properties"
        'btnApply
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Text = "Apply"
        Me.btnApply.Location = New Point(600, 8)
        Me.btnApply.Size = New Size(80, 26)
        'CommandBarRowElement1
        'spltPlaylistSplitter
        Me.spltPlaylistSplitter.Name = "spltPlaylistSplitter"
        Me.spltPlaylistSplitter.Dock = DockStyle.Fill
        'spnlPlaylistLeftPanel
        Me.spnlPlaylistLeftPanel.Name = "spnlPlaylistLeftPanel"
        Me.spnlPlaylistLeftPanel.SizeInfo.SizeMode = Telerik.WinControls.UI.Docking.SplitPanelSizeMode.Absolute
        Me.spnlPlaylistLeftPanel.SizeInfo.AbsoluteSize = New Size(280, 100)
        'spnlPlaylistRightPanel
        Me.spnlPlaylistRightPanel.Name = "spnlPlaylistRightPanel"
        'trvPlayLists
        Me.trvPlayLists.Name = "trvPlayLists"
        Me.trvPlayLists.Dock = DockStyle.Fill
        Me.trvPlayLists.ContextMenuStrip = Me.cmnuPlaylist
        'lblPlaylists
        Me.lblPlaylists.Name = "lblPlaylists"
        Me.lblPlaylists.Text = "Playlists"
        Me.lblPlaylists.Dock = DockStyle.Top
        Me.lblPlaylists.Height = 20
        'colNum
        Me.colNum.Text = "Num"
        'colItemGamekey
        Me.colItemGamekey.Text = "Item Gamekey"
        'colItemPlayId
        Me.colItemPlayId.Text = "Item Play Id"
        'colSrc
        Me.colSrc.Text = "Src"
        'colName
        Me.colName.Text = "Name"
        'colDesc
        Me.colDesc.Text = "Desc"
        'tempColumn
        Me.tempColumn.Text = "temp Column"
        'panelCloudPlaylistDetails
        Me.panelCloudPlaylistDetails.Name = "panelCloudPlaylistDetails"
        Me.panelCloudPlaylistDetails.Dock = DockStyle.Fill
        Me.panelCloudPlaylistDetails.Visible = False
        'grpCloudVideoSelection
        Me.grpCloudVideoSelection.Name = "grpCloudVideoSelection"
        Me.grpCloudVideoSelection.Text = "Video Selection"
        Me.grpCloudVideoSelection.Location = New Point(300, 4)
        Me.grpCloudVideoSelection.Size = New Size(200, 110)
        'chkCloudEndzone2
        Me.chkCloudEndzone2.Name = "chkCloudEndzone2"
        Me.chkCloudEndzone2.Text = "Endzone 2"
        Me.chkCloudEndzone2.Location = New Point(8, 54)
        Me.chkCloudEndzone2.AutoSize = True
        'chkCloudAll29
        Me.chkCloudAll29.Name = "chkCloudAll29"
        Me.chkCloudAll29.Text = "All 29"
        Me.chkCloudAll29.Location = New Point(100, 36)
        Me.chkCloudAll29.AutoSize = True
        'chkCloudNetwork
        Me.chkCloudNetwork.Name = "chkCloudNetwork"
        Me.chkCloudNetwork.Text = "Network"
        Me.chkCloudNetwork.Location = New Point(100, 18)
        Me.chkCloudNetwork.AutoSize = True
        'chkCloudEndzone
        Me.chkCloudEndzone.Name = "chkCloudEndzone"
        Me.chkCloudEndzone.Text = "Endzone"
        Me.chkCloudEndzone.Location = New Point(8, 36)
        Me.chkCloudEndzone.AutoSize = True
        'chkCloudSideline
        Me.chkCloudSideline.Name = "chkCloudSideline"
        Me.chkCloudSideline.Text = "Sideline"
        Me.chkCloudSideline.Location = New Point(8, 18)
        Me.chkCloudSideline.AutoSize = True
        'lvwCloudMediaItems
        Me.lvwCloudMediaItems.Name = "lvwCloudMediaItems"
        Me.lvwCloudMediaItems.Location = New Point(4, 120)
        Me.lvwCloudMediaItems.Size = New Size(500, 300)
        Me.lvwCloudMediaItems.View = View.Details
        Me.lvwCloudMediaItems.CheckBoxes = True
        Me.lvwCloudMediaItems.Columns.AddRange(New ColumnHeader() {Me.ColumnHeader6, Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        'ColumnHeader6
        Me.ColumnHeader6.Text = ""
        Me.ColumnHeader6.Width = 22
        'ColumnHeader1
        Me.ColumnHeader1.Text = "#"
        Me.ColumnHeader1.Width = 40
        'ColumnHeader2
        Me.ColumnHeader2.Text = "ID"
        Me.ColumnHeader2.Width = 40
        'ColumnHeader3
        Me.ColumnHeader3.Text = "Source"
        Me.ColumnHeader3.Width = 77
        'ColumnHeader4
        Me.ColumnHeader4.Text = "Name"
        Me.ColumnHeader4.Width = 110
        'ColumnHeader5
        Me.ColumnHeader5.Text = "Description"
        Me.ColumnHeader5.Width = 280
        'lblCloudStatusMediaItems
        Me.lblCloudStatusMediaItems.Name = "lblCloudStatusMediaItems"
        Me.lblCloudStatusMediaItems.Text = ""
        Me.lblCloudStatusMediaItems.Location = New Point(60, 64)
        Me.lblCloudStatusMediaItems.AutoSize = True
        'lblCloudStatusPlaylist
        Me.lblCloudStatusPlaylist.Name = "lblCloudStatusPlaylist"
        Me.lblCloudStatusPlaylist.Text = ""
        Me.lblCloudStatusPlaylist.Location = New Point(60, 44)
        Me.lblCloudStatusPlaylist.AutoSize = True
        'lblCloudInitError
        Me.lblCloudInitError.Name = "lblCloudInitError"
        Me.lblCloudInitError.Text = ""
        Me.lblCloudInitError.Location = New Point(60, 84)
        Me.lblCloudInitError.AutoSize = True
        'picCloudLarge
        Me.picCloudLarge.Name = "picCloudLarge"
        Me.picCloudLarge.Location = New Point(4, 4)
        Me.picCloudLarge.Size = New Size(48, 48)
        'btnCloudDownloadPlaylist
        Me.btnCloudDownloadPlaylist.Name = "btnCloudDownloadPlaylist"
        Me.btnCloudDownloadPlaylist.Text = "Download Playlist"
        Me.btnCloudDownloadPlaylist.Location = New Point(4, 430)
        Me.btnCloudDownloadPlaylist.Size = New Size(130, 26)

        Me.Controls.Add(Me.spltPlaylistSplitter)
        Me.Controls.Add(Me.rcbrPlaylistTools)
        Me.Controls.Add(Me.bcrmbPlaylistTree)
        Me.Controls.Add(pnlButtons)
        Me.spltPlaylistSplitter.Controls.Add(Me.spnlPlaylistLeftPanel)
        Me.spltPlaylistSplitter.Controls.Add(Me.spnlPlaylistRightPanel)
        Me.spnlPlaylistLeftPanel.Controls.Add(Me.trvPlayLists)
        Me.spnlPlaylistLeftPanel.Controls.Add(Me.lblPlaylists)
        Me.spnlPlaylistRightPanel.Controls.Add(Me.rlvwPlaylistItems)
        Me.spnlPlaylistRightPanel.Controls.Add(Me.panelCloudPlaylistDetails)
        Me.panelCloudPlaylistDetails.Controls.Add(Me.lvwCloudMediaItems)
        Me.panelCloudPlaylistDetails.Controls.Add(Me.grpCloudVideoSelection)
        Me.panelCloudPlaylistDetails.Controls.Add(Me.lblCloudPlaylistName)
        Me.panelCloudPlaylistDetails.Controls.Add(Me.lblCloudPlaylistCreatedDate)
        Me.panelCloudPlaylistDetails.Controls.Add(Me.lblCloudStatusPlaylist)
        Me.panelCloudPlaylistDetails.Controls.Add(Me.lblCloudStatusMediaItems)
        Me.panelCloudPlaylistDetails.Controls.Add(Me.lblCloudInitError)
        Me.panelCloudPlaylistDetails.Controls.Add(Me.picCloudLarge)
        Me.panelCloudPlaylistDetails.Controls.Add(Me.btnCloudDownloadPlaylist)
        Me.panelCloudPlaylistDetails.Controls.Add(Me.btnCloudDownloadItems)
        Me.panelCloudPlaylistDetails.Controls.Add(Me.btnCloudDownloadManager)
        Me.grpCloudVideoSelection.Controls.Add(Me.chkCloudSideline)
        Me.grpCloudVideoSelection.Controls.Add(Me.chkCloudEndzone)
        Me.grpCloudVideoSelection.Controls.Add(Me.chkCloudEndzone2)
        Me.grpCloudVideoSelection.Controls.Add(Me.chkCloudNetwork)
        Me.grpCloudVideoSelection.Controls.Add(Me.chkCloudAll29)
        pnlButtons.Controls.Add(Me.btnApply)
        pnlButtons.Controls.Add(Me.btnClose)
        Me.cmnuPlaylist.Items.Add(Me.cMnuRestorePlaylist)
        Me.cmnuPlaylist.Items.Add(Me.cmnuRestoreSeparator)
        Me.cmnuPlaylist.Items.Add(Me.cMnuNewPlaylist)
        Me.cmnuPlaylist.Items.Add(Me.cMnuPlayPlaylist)
        Me.cmnuPlaylist.Items.Add(Me.cMnuRefreshPlaylist)
        Me.cmnuPlaylist.Items.Add(Me.ToolStripSeparator24)
        Me.cmnuPlaylist.Items.Add(Me.cmnuCutPlaylist)
        Me.cmnuPlaylist.Items.Add(Me.cmnuCopyPlaylist)
        Me.cmnuPlaylist.Items.Add(Me.cmnuPastePlaylist)
        Me.cmnuPlaylist.Items.Add(Me.cMnuDeletePlaylist)
        Me.cmnuPlaylist.Items.Add(Me.cmnuAddPlaylistShortcut)
        Me.cmnuPlaylist.Items.Add(Me.cMnuEmptyRecycleBin)
        Me.cmnuPlaylist.Items.Add(Me.ToolStripSeparator1)
        Me.cmnuPlaylist.Items.Add(Me.cMnuSendToPlaylist)
        Me.cmnuPlaylist.Items.Add(Me.ToolStripSeparator2)
        Me.cmnuPlaylist.Items.Add(Me.cmnuSortPlaylist)
        Me.cmnuPlaylist.Items.Add(Me.ToolStripSeparator15)
        Me.cmnuPlaylist.Items.Add(Me.cMnuExportPlaylist)
        Me.cmnuPlaylist.Items.Add(Me.cMnuExportPlaylistPP)
        Me.cmnuPlaylist.Items.Add(Me.cMnuExtractPlaylistVideo)
        Me.cmnuPlaylist.Items.Add(Me.cMnuTakeOfflinePlaylist)
        Me.cmnuPlaylist.Items.Add(Me.ToolStripSeparator3)
        Me.cmnuPlaylist.Items.Add(Me.cMnuImportPlaylist)
        Me.cMnuImportPlaylist.DropDownItems.Add(Me.cMnuImportPlaylistXML)
        Me.cMnuImportPlaylist.DropDownItems.Add(Me.cMnuImportPlaylistTXT)
        Me.cmnuPlaylist.Items.Add(Me.ToolStripSeparator5)
        Me.cmnuPlaylist.Items.Add(Me.cMnuPrintPlaylist)
        Me.cmnuPlaylist.Items.Add(Me.ToolStripSeparator16)
        Me.cmnuPlaylist.Items.Add(Me.cMnuPropertiesPlaylist)
        Me.cmnuCloudPlaylist.Items.Add(Me.mnuCloudRefreshPlaylist)
        Me.cmnuCloudRoot.Items.Add(Me.rmnuCloudLogout)
        Me.cMnuDelMediaItem.Items.Add(Me.cmnuRestoreMediaItem)
        Me.cMnuDelMediaItem.Items.Add(Me.cmnuRestoreMediaItemSeparator)
        Me.cMnuDelMediaItem.Items.Add(Me.cmnuPlayMediaItem)
        Me.cMnuDelMediaItem.Items.Add(Me.ToolStripSeparator19)
        Me.cMnuDelMediaItem.Items.Add(Me.cmnuLoadGameMediaItem)
        Me.cMnuDelMediaItem.Items.Add(Me.ToolStripSeparator4)
        Me.cMnuDelMediaItem.Items.Add(Me.mnuCutMediaItem)
        Me.cMnuDelMediaItem.Items.Add(Me.mnuCopyMediaItem)
        Me.cMnuDelMediaItem.Items.Add(Me.mnuDeleteMediaItem)
        Me.cMnuDelMediaItem.Items.Add(Me.mnuDuplicateMediaItem)
        Me.cMnuDelMediaItem.Items.Add(Me.ToolStripSeparator20)
        Me.cMnuDelMediaItem.Items.Add(Me.cMnuSendToMediaItem)
        Me.cMnuDelMediaItem.Items.Add(Me.ToolStripSeparator17)
        Me.cMnuDelMediaItem.Items.Add(Me.cMnuEditVideoClipMediaItem)
        Me.cMnuDelMediaItem.Items.Add(Me.cmnuAddMissingAnglesMediaItem)
        Me.cMnuDelMediaItem.Items.Add(Me.cmnuAddMissingChunksMediaItem)
        Me.cMnuDelMediaItem.Items.Add(Me.ToolStripSeparator18)
        Me.cMnuDelMediaItem.Items.Add(Me.cMnuExtractVideoClipsMediaItem)
        Me.cMnuDelMediaItem.Items.Add(Me.ToolStripSeparator6)
        Me.cMnuDelMediaItem.Items.Add(Me.cMnuPropertiesMediaItem)
        Me.cbddPlaylistImport.Items.Add(Me.rmnuPlaylistImportXml)
        Me.cbddPlaylistImport.Items.Add(Me.rmnuPlaylistImportTxt)
        Me.ClientSize = New Size(1000, 640)
        Me.rlblDialogTitle.Text = "Playlists"
        Me.Name = "frmPlayLists"
        Me.Text = "Playlists"
        Me.ShowInTaskbar = False
    End Sub

End Class
