Imports System.ComponentModel
Imports System.Security.Permissions
Imports System.Math
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Runtime.InteropServices
Imports System.Xml.XPath
Imports System.Net.Mail
Imports Microsoft.Office.Interop
Imports System.ServiceModel
Imports SYRITRA.PowerPoint
Imports System.Data.SqlClient
Imports FootballMXF
Imports MXF
Imports Telestration
Imports Windows7.Multitouch
Imports System.Threading
Imports System.Text
Imports System.Collections.Concurrent
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.lblTopText = New System.Windows.Forms.Label()
        Me.lblBottomText = New System.Windows.Forms.Label()
        Me.lblPosition = New System.Windows.Forms.Label()
        Me.timFrame = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnFindPrev = New System.Windows.Forms.Button()
        Me.btnFindNext = New System.Windows.Forms.Button()
        Me.btnVolumeMute = New System.Windows.Forms.Button()
        Me.btnCloudDownloadManager = New System.Windows.Forms.Button()
        Me.btnMinimizeExplore = New System.Windows.Forms.PictureBox()
        Me.radNOTSearch = New System.Windows.Forms.RadioButton()
        Me.radOrSearch = New System.Windows.Forms.RadioButton()
        Me.radAndSearch = New System.Windows.Forms.RadioButton()
        Me.btnMinimizeAdvanced = New System.Windows.Forms.PictureBox()
        Me.btnMinimizePlaylists = New System.Windows.Forms.PictureBox()
        Me.btnMinimizeSearchGradedPlays = New System.Windows.Forms.PictureBox()
        Me.moveToAgg = New System.Windows.Forms.Button()
        Me.moveToNonAgg = New System.Windows.Forms.Button()
        Me.moveDown = New System.Windows.Forms.Button()
        Me.moveUp = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnClearFind = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ImageListSorting = New System.Windows.Forms.ImageList(Me.components)
        Me.lblVideoNotFound = New System.Windows.Forms.Label()
        Me.cMnuPlaylist = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cMnuRestorePlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRestoreSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuNewPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuPlayPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuRefreshPlaylist = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.cMnuImportVendorDisk = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuPrintPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuPropertiesPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuCloudRoot = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cMnuCloudLogOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuDelMediaItem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuRestoreMediaItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRestoreMediaItemSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuPlayMediaItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuLoadGameMediaItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDeleteMediaItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDuplicateMediaItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuSendToMediaItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuEditVideoClipMediaItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuAddMissingAnglesMediaItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuExtractVideoClipsMediaItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuPropertiesMediaItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.lblVideoNotFoundPath = New System.Windows.Forms.Label()
        Me.MainMnuStrip = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_OpenVideoFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenVendorDisk = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_OpenVisionDVRRecording = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportDVD = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuVideoPath = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConfigureConns = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPrintPlays = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCapture = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCaptureCurrentFrame = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCaptureToClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSetPath = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVideo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAutoPlay = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDualVideo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAdjustBrightness = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGammaCorrection = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVolumeMixer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFullScreenOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMaintainAspectRatio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDisplayTopText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDisplayBottomText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFullScreenMonitor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDrpFullScreenMonitor = New System.Windows.Forms.ToolStripComboBox()
        Me.mnuFullScreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHardwareAcceleration = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAccelerateH264 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAccelerateMPEG2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu1MinForward = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu1MinBack = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGoToPosition = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRemoteEnabled = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.TimeCodeDisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDropFrame = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNonDropFrame = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFrameCount = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGameRoster = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQuickSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPresentationMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPresenter = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRegainControl = New System.Windows.Forms.ToolStripMenuItem()
        Me.separatorRegainControl = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAttendee = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrainingVideoMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTelestration = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTabletMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTaggingShortcuts = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPreferences = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUserGuide = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTechnicalGuide = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReleaseNotes = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDebug = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtMenuFind = New System.Windows.Forms.ToolStripTextBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.panPlayCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.panRemote = New System.Windows.Forms.ToolStripStatusLabel()
        Me.panCommand = New System.Windows.Forms.ToolStripStatusLabel()
        Me.panMonitors = New System.Windows.Forms.ToolStripStatusLabel()
        Me.panSearchTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.panProgressLbl = New System.Windows.Forms.ToolStripStatusLabel()
        Me.panProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.cMnuExplore = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuRefreshExploreNode = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuPrintAggStats = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAddToPlaylistAggStats = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrintAggStats = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalroMex = New AxCalroMex.AxCalroMexAx()
        Me.LorleNia = New AxLorleNia.AxLorleNiaAx()
        Me.cMnuPlays = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddToPlaylistToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuPlaySendTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuPlayDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuPlayLoadGame = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuPlayExtractVideoClips = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuPlayTakeOffline = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuVideoProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.timerListenToMicrophone = New System.Windows.Forms.Timer(Me.components)
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.picFullScreen = New System.Windows.Forms.PictureBox()
        Me.cMnuCloudPlaylist = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCloudRefreshPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblFindStatus = New System.Windows.Forms.Label()
        Me.TabControl1 = New CalmeTia.SYRITRATabControl()
        Me.tabBasic = New System.Windows.Forms.TabPage()
        Me.btnRefreshGames = New System.Windows.Forms.Button()
        Me.cboLeague = New CalmeTia.NFLComboBox()
        Me.cboSeason = New CalmeTia.NFLComboBox()
        Me.cboPlayType = New CalmeTia.NFLComboBox()
        Me.drpGames = New CalmeTia.NFLComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboWeek = New CalmeTia.NFLComboBox()
        Me.cboSeasonType = New CalmeTia.NFLComboBox()
        Me.tabTeam = New System.Windows.Forms.TabPage()
        Me.cboPlayTypeTeam = New CalmeTia.NFLComboBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.cboLeagueTeam = New CalmeTia.NFLComboBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.cboSeasonTeam = New CalmeTia.NFLComboBox()
        Me.cboGamesTeam = New CalmeTia.NFLComboBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.cboClubTeam = New CalmeTia.NFLComboBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.tabExplore = New System.Windows.Forms.TabPage()
        Me.cboViewExplore = New CalmeTia.NFLComboBox()
        Me.cboPlayTypeExplore = New CalmeTia.NFLComboBox()
        Me.trvExplore = New CalmeTia.NFLTreeView()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.tabGSIS = New System.Windows.Forms.TabPage()
        Me.grpPlayStatistics = New CalmeTia.NFLGroupBox()
        Me.radTeam = New System.Windows.Forms.RadioButton()
        Me.radKicks = New System.Windows.Forms.RadioButton()
        Me.radOther = New System.Windows.Forms.RadioButton()
        Me.radDefense = New System.Windows.Forms.RadioButton()
        Me.radOffense = New System.Windows.Forms.RadioButton()
        Me.grpStatisticYards = New CalmeTia.NFLGroupBox()
        Me.txtYardsFromGSIS = New CalmeTia.SYRITRATextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtYardsThruGSIS = New CalmeTia.SYRITRATextBox()
        Me.txtPlayerGSIS = New CalmeTia.SYRITRATextBox()
        Me.btnPlayerLookup = New System.Windows.Forms.Button()
        Me.btnPlayerClear = New System.Windows.Forms.Button()
        Me.lvwStatisticsGSIS = New CalmeTia.SYRITRAListView()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.grpSortingGSIS = New CalmeTia.NFLGroupBox()
        Me.chkSortMostRecentFirstGSIS = New System.Windows.Forms.CheckBox()
        Me.btnLoadSearch = New System.Windows.Forms.Button()
        Me.btnSaveSearch = New System.Windows.Forms.Button()
        Me.grpBoxPP = New CalmeTia.NFLGroupBox()
        Me.panlstPlayersPP = New CalmeTia.SYRITRAPanel()
        Me.lstPlayersPP = New System.Windows.Forms.ListBox()
        Me.btnPlayerDeletePP = New System.Windows.Forms.Button()
        Me.btnPlayerLookupPP = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.grpPlayDescription = New CalmeTia.NFLGroupBox()
        Me.txtPlayDescGSIS = New CalmeTia.SYRITRATextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.grpPlaySituation = New CalmeTia.NFLGroupBox()
        Me.grpRemaining = New CalmeTia.NFLGroupBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtTimeRemainingGSIS = New CalmeTia.SYRITRATextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.grpScoreDiff = New CalmeTia.NFLGroupBox()
        Me.txtScoreDiffToGSIS = New CalmeTia.SYRITRATextBox()
        Me.txtScoreDiffFromGSIS = New CalmeTia.SYRITRATextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.grpYardLine = New CalmeTia.NFLGroupBox()
        Me.txtYardLineThruGSIS = New CalmeTia.SYRITRATextBox()
        Me.txtYardLineFromGSIS = New CalmeTia.SYRITRATextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.gprYardsToGo = New CalmeTia.NFLGroupBox()
        Me.txtYDGThruGSIS = New CalmeTia.SYRITRATextBox()
        Me.txtYDGFromGSIS = New CalmeTia.SYRITRATextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lvwVideoTypeGSIS = New CalmeTia.SYRITRAListView()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lvwQtrGSIS = New CalmeTia.SYRITRAListView()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lvwDownGSIS = New CalmeTia.SYRITRAListView()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.grpGameSelection = New CalmeTia.NFLGroupBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cboLeagueGSIS = New CalmeTia.NFLComboBox()
        Me.lvwSeasonGSIS = New CalmeTia.SYRITRAListView()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lvwWeekGSIS = New CalmeTia.SYRITRAListView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboSeasonTypeGSIS = New CalmeTia.NFLComboBox()
        Me.cboClubGSIS = New CalmeTia.NFLComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.tabPlaylists = New System.Windows.Forms.TabPage()
        Me.panelCloudPlaylistDetails = New CalmeTia.SYRITRAPanel()
        Me.lvwCloudMediaItems = New CalmeTia.ListViewWinMessages()
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblCloudStatusMediaItems = New System.Windows.Forms.Label()
        Me.lblCloudStatusPlaylist = New System.Windows.Forms.Label()
        Me.lblCloudInitError = New System.Windows.Forms.Label()
        Me.picCloudLarge = New System.Windows.Forms.PictureBox()
        Me.btnCloudDownloadPlaylist = New System.Windows.Forms.Button()
        Me.btnCloudDownloadItems = New System.Windows.Forms.Button()
        Me.lblCloudPlaylistCreatedDate = New System.Windows.Forms.Label()
        Me.lblCloudPlaylistName = New System.Windows.Forms.Label()
        Me.trvPlaylists = New CalmeTia.NFLTreeView()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.lvwPlaylistItems = New CalmeTia.ListViewWinMessages()
        Me.colNum = New System.Windows.Forms.ColumnHeader()
        Me.colItemPlayId = New System.Windows.Forms.ColumnHeader()
        Me.colSrc = New System.Windows.Forms.ColumnHeader()
        Me.colName = New System.Windows.Forms.ColumnHeader()
        Me.colDesc = New System.Windows.Forms.ColumnHeader()
        Me.tempColumn = New System.Windows.Forms.ColumnHeader()
        Me.lblPlaylistItems = New System.Windows.Forms.Label()
        Me.tabSearchGradedPlays = New System.Windows.Forms.TabPage()
        Me.chkRollUpGrades = New System.Windows.Forms.CheckBox()
        Me.grpTargetPlaylistOffSearch = New CalmeTia.NFLGroupBox()
        Me.btnClearPlaylistOffSearch = New System.Windows.Forms.Button()
        Me.lblTargetPlaylistOffSearch = New CalmeTia.SYRITRALabel()
        Me.txtPlaylistNameOffSearch = New CalmeTia.SYRITRATextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.btnSelectPlaylistOffSearch = New System.Windows.Forms.Button()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.grpFoulOffSearch = New CalmeTia.NFLGroupBox()
        Me.btnUnCheckAllOffSearch = New System.Windows.Forms.Button()
        Me.panelGradeOff = New CalmeTia.SYRITRAPanel()
        Me.chkICOffSearch = New System.Windows.Forms.CheckBox()
        Me.chkIJOffSearch = New System.Windows.Forms.CheckBox()
        Me.chkNCOffSearch = New System.Windows.Forms.CheckBox()
        Me.chkIMOffSearch = New System.Windows.Forms.CheckBox()
        Me.chkPCOffSearch = New System.Windows.Forms.CheckBox()
        Me.chkCCOffSearch = New System.Windows.Forms.CheckBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.lvwFoulCodeOffSearch = New CalmeTia.SYRITRAListView()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.grpOfficialOffSearch = New CalmeTia.NFLGroupBox()
        Me.lvwOfficialOffSearch = New CalmeTia.SYRITRAListView()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.lvwOffPositionOffSearch = New CalmeTia.SYRITRAListView()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.grpPlaySituationOffSearch = New CalmeTia.NFLGroupBox()
        Me.lvwPlayTypeOffSearch = New CalmeTia.SYRITRAListView()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.lvwQtrOffSearch = New CalmeTia.SYRITRAListView()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.lvwDownOffSearch = New CalmeTia.SYRITRAListView()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.btnClearGradedPlays = New System.Windows.Forms.Button()
        Me.grpGameSelectionOffSearch = New CalmeTia.NFLGroupBox()
        Me.cboClubOffSearch = New CalmeTia.NFLComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lvwSeasonOffSearch = New CalmeTia.SYRITRAListView()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.lvwWeekOffSearch = New CalmeTia.SYRITRAListView()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.cboSeasonTypeOffSearch = New CalmeTia.NFLComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.btnSearchGradedPlays = New System.Windows.Forms.Button()
        Me.grpVideoSelection = New CalmeTia.NFLGroupBox()
        Me.chkScoreboard = New System.Windows.Forms.CheckBox()
        Me.chkEndzone = New System.Windows.Forms.CheckBox()
        Me.chkSideline = New System.Windows.Forms.CheckBox()
        Me.chkNetwork = New System.Windows.Forms.CheckBox()
        Me.tabPlayViews = New CalmeTia.SYRITRATabControl()
        Me.tabPlays = New System.Windows.Forms.TabPage()
        Me.lvwPlays = New CalmeTia.ListViewNoFlicker()
        Me.colGame = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colPlayId = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colMark = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colQtr = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colClockTime = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colPossessionTeam = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDown = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colYardsToGo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colYardline = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colPlayDescription = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colSequence = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colSeason = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colSeasonType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colWeek = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colGameKey = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tabAggregateStats = New System.Windows.Forms.TabPage()
        Me.Panel4 = New CalmeTia.SYRITRAPanel()
        Me.aggColumns = New System.Windows.Forms.ListBox()
        Me.panelNonAggColumns = New CalmeTia.SYRITRAPanel()
        Me.nonAggColumns = New System.Windows.Forms.ListBox()
        Me.cmboSort = New CalmeTia.NFLComboBox()
        Me.trvAggStats = New CalmeTia.NFLTreeView()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        CType(Me.btnMinimizeExplore, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnMinimizeAdvanced, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnMinimizePlaylists, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnMinimizeSearchGradedPlays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cMnuPlaylist.SuspendLayout()
        Me.cMnuCloudRoot.SuspendLayout()
        Me.cMnuDelMediaItem.SuspendLayout()
        Me.MainMnuStrip.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.cMnuExplore.SuspendLayout()
        Me.cMnuPrintAggStats.SuspendLayout()
        CType(Me.CalroMex, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LorleNia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cMnuPlays.SuspendLayout()
        CType(Me.picFullScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cMnuCloudPlaylist.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabBasic.SuspendLayout()
        Me.tabTeam.SuspendLayout()
        Me.tabExplore.SuspendLayout()
        Me.tabGSIS.SuspendLayout()
        Me.grpPlayStatistics.SuspendLayout()
        Me.grpStatisticYards.SuspendLayout()
        Me.grpSortingGSIS.SuspendLayout()
        Me.grpBoxPP.SuspendLayout()
        Me.panlstPlayersPP.SuspendLayout()
        Me.grpPlayDescription.SuspendLayout()
        Me.grpPlaySituation.SuspendLayout()
        Me.grpRemaining.SuspendLayout()
        Me.grpScoreDiff.SuspendLayout()
        Me.grpYardLine.SuspendLayout()
        Me.gprYardsToGo.SuspendLayout()
        Me.grpGameSelection.SuspendLayout()
        Me.tabPlaylists.SuspendLayout()
        Me.panelCloudPlaylistDetails.SuspendLayout()
        CType(Me.picCloudLarge, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSearchGradedPlays.SuspendLayout()
        Me.grpTargetPlaylistOffSearch.SuspendLayout()
        Me.grpFoulOffSearch.SuspendLayout()
        Me.panelGradeOff.SuspendLayout()
        Me.grpOfficialOffSearch.SuspendLayout()
        Me.grpPlaySituationOffSearch.SuspendLayout()
        Me.grpGameSelectionOffSearch.SuspendLayout()
        Me.grpVideoSelection.SuspendLayout()
        Me.tabPlayViews.SuspendLayout()
        Me.tabPlays.SuspendLayout()
        Me.tabAggregateStats.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.panelNonAggColumns.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTopText
        '
        Me.lblTopText.BackColor = System.Drawing.SystemColors.ControlText
        Me.lblTopText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTopText.ForeColor = System.Drawing.Color.White
        Me.lblTopText.Location = New System.Drawing.Point(334, 32)
        Me.lblTopText.Name = "lblTopText"
        Me.lblTopText.Size = New System.Drawing.Size(543, 26)
        Me.lblTopText.TabIndex = 0
        '
        'lblBottomText
        '
        Me.lblBottomText.BackColor = System.Drawing.Color.Black
        Me.lblBottomText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBottomText.ForeColor = System.Drawing.Color.White
        Me.lblBottomText.Location = New System.Drawing.Point(334, 415)
        Me.lblBottomText.Name = "lblBottomText"
        Me.lblBottomText.Size = New System.Drawing.Size(599, 32)
        Me.lblBottomText.TabIndex = 0
        '
        'lblPosition
        '
        Me.lblPosition.BackColor = System.Drawing.SystemColors.ControlText
        Me.lblPosition.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPosition.ForeColor = System.Drawing.Color.White
        Me.lblPosition.Location = New System.Drawing.Point(870, 32)
        Me.lblPosition.Name = "lblPosition"
        Me.lblPosition.Size = New System.Drawing.Size(104, 26)
        Me.lblPosition.TabIndex = 0
        Me.lblPosition.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'timFrame
        '
        Me.timFrame.Enabled = True
        Me.timFrame.Interval = 33
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'btnFindPrev
        '
        Me.btnFindPrev.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnFindPrev.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnFindPrev.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFindPrev.Image = CType(resources.GetObject("btnFindPrev.Image"), System.Drawing.Image)
        Me.btnFindPrev.Location = New System.Drawing.Point(349, 1)
        Me.btnFindPrev.Name = "btnFindPrev"
        Me.btnFindPrev.Size = New System.Drawing.Size(33, 23)
        Me.btnFindPrev.TabIndex = 61
        Me.ToolTip1.SetToolTip(Me.btnFindPrev, "Find Previous")
        Me.btnFindPrev.UseVisualStyleBackColor = True
        Me.btnFindPrev.Visible = False
        '
        'btnFindNext
        '
        Me.btnFindNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnFindNext.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnFindNext.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFindNext.Image = CType(resources.GetObject("btnFindNext.Image"), System.Drawing.Image)
        Me.btnFindNext.Location = New System.Drawing.Point(386, 1)
        Me.btnFindNext.Name = "btnFindNext"
        Me.btnFindNext.Size = New System.Drawing.Size(33, 23)
        Me.btnFindNext.TabIndex = 62
        Me.ToolTip1.SetToolTip(Me.btnFindNext, "Find Next")
        Me.btnFindNext.UseVisualStyleBackColor = True
        Me.btnFindNext.Visible = False
        '
        'btnVolumeMute
        '
        Me.btnVolumeMute.BackColor = System.Drawing.Color.Gray
        Me.btnVolumeMute.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.btnVolumeMute.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVolumeMute.Image = CType(resources.GetObject("btnVolumeMute.Image"), System.Drawing.Image)
        Me.btnVolumeMute.Location = New System.Drawing.Point(951, 695)
        Me.btnVolumeMute.Name = "btnVolumeMute"
        Me.btnVolumeMute.Size = New System.Drawing.Size(24, 21)
        Me.btnVolumeMute.TabIndex = 67
        Me.ToolTip1.SetToolTip(Me.btnVolumeMute, "Mute Video")
        Me.btnVolumeMute.UseVisualStyleBackColor = False
        '
        'btnCloudDownloadManager
        '
        Me.btnCloudDownloadManager.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnCloudDownloadManager.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnCloudDownloadManager.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCloudDownloadManager.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCloudDownloadManager.ForeColor = System.Drawing.Color.Red
        Me.btnCloudDownloadManager.Image = CType(resources.GetObject("btnCloudDownloadManager.Image"), System.Drawing.Image)
        Me.btnCloudDownloadManager.Location = New System.Drawing.Point(423, 1)
        Me.btnCloudDownloadManager.Name = "btnCloudDownloadManager"
        Me.btnCloudDownloadManager.Size = New System.Drawing.Size(36, 23)
        Me.btnCloudDownloadManager.TabIndex = 72
        Me.ToolTip1.SetToolTip(Me.btnCloudDownloadManager, "Cloud Download Manager")
        Me.btnCloudDownloadManager.UseVisualStyleBackColor = True
        Me.btnCloudDownloadManager.Visible = False
        '
        'btnMinimizeExplore
        '
        Me.btnMinimizeExplore.Image = CType(resources.GetObject("btnMinimizeExplore.Image"), System.Drawing.Image)
        Me.btnMinimizeExplore.Location = New System.Drawing.Point(997, 3)
        Me.btnMinimizeExplore.Name = "btnMinimizeExplore"
        Me.btnMinimizeExplore.Size = New System.Drawing.Size(17, 15)
        Me.btnMinimizeExplore.TabIndex = 63
        Me.btnMinimizeExplore.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnMinimizeExplore, "Minimize the Explore Tab")
        '
        'radNOTSearch
        '
        Me.radNOTSearch.AutoSize = True
        Me.radNOTSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radNOTSearch.ForeColor = System.Drawing.Color.White
        Me.radNOTSearch.Location = New System.Drawing.Point(128, 90)
        Me.radNOTSearch.Name = "radNOTSearch"
        Me.radNOTSearch.Size = New System.Drawing.Size(48, 17)
        Me.radNOTSearch.TabIndex = 69
        Me.radNOTSearch.Text = "NOT"
        Me.ToolTip1.SetToolTip(Me.radNOTSearch, resources.GetString("radNOTSearch.ToolTip"))
        Me.radNOTSearch.UseVisualStyleBackColor = True
        Me.radNOTSearch.Visible = False
        '
        'radOrSearch
        '
        Me.radOrSearch.AutoSize = True
        Me.radOrSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radOrSearch.ForeColor = System.Drawing.Color.White
        Me.radOrSearch.Location = New System.Drawing.Point(74, 90)
        Me.radOrSearch.Name = "radOrSearch"
        Me.radOrSearch.Size = New System.Drawing.Size(41, 17)
        Me.radOrSearch.TabIndex = 68
        Me.radOrSearch.Text = "OR"
        Me.ToolTip1.SetToolTip(Me.radOrSearch, resources.GetString("radOrSearch.ToolTip"))
        Me.radOrSearch.UseVisualStyleBackColor = True
        Me.radOrSearch.Visible = False
        '
        'radAndSearch
        '
        Me.radAndSearch.AutoSize = True
        Me.radAndSearch.Checked = True
        Me.radAndSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radAndSearch.ForeColor = System.Drawing.Color.White
        Me.radAndSearch.Location = New System.Drawing.Point(11, 90)
        Me.radAndSearch.Name = "radAndSearch"
        Me.radAndSearch.Size = New System.Drawing.Size(48, 17)
        Me.radAndSearch.TabIndex = 67
        Me.radAndSearch.TabStop = True
        Me.radAndSearch.Text = "AND"
        Me.ToolTip1.SetToolTip(Me.radAndSearch, resources.GetString("radAndSearch.ToolTip"))
        Me.radAndSearch.UseVisualStyleBackColor = True
        Me.radAndSearch.Visible = False
        '
        'btnMinimizeAdvanced
        '
        Me.btnMinimizeAdvanced.Image = CType(resources.GetObject("btnMinimizeAdvanced.Image"), System.Drawing.Image)
        Me.btnMinimizeAdvanced.Location = New System.Drawing.Point(997, 3)
        Me.btnMinimizeAdvanced.Name = "btnMinimizeAdvanced"
        Me.btnMinimizeAdvanced.Size = New System.Drawing.Size(17, 15)
        Me.btnMinimizeAdvanced.TabIndex = 63
        Me.btnMinimizeAdvanced.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnMinimizeAdvanced, "Minimize the Search Tab")
        '
        'btnMinimizePlaylists
        '
        Me.btnMinimizePlaylists.Image = CType(resources.GetObject("btnMinimizePlaylists.Image"), System.Drawing.Image)
        Me.btnMinimizePlaylists.Location = New System.Drawing.Point(997, 3)
        Me.btnMinimizePlaylists.Name = "btnMinimizePlaylists"
        Me.btnMinimizePlaylists.Size = New System.Drawing.Size(17, 15)
        Me.btnMinimizePlaylists.TabIndex = 62
        Me.btnMinimizePlaylists.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnMinimizePlaylists, "Minimize the Playlists Tab")
        '
        'btnMinimizeSearchGradedPlays
        '
        Me.btnMinimizeSearchGradedPlays.Image = CType(resources.GetObject("btnMinimizeSearchGradedPlays.Image"), System.Drawing.Image)
        Me.btnMinimizeSearchGradedPlays.Location = New System.Drawing.Point(997, 3)
        Me.btnMinimizeSearchGradedPlays.Name = "btnMinimizeSearchGradedPlays"
        Me.btnMinimizeSearchGradedPlays.Size = New System.Drawing.Size(17, 15)
        Me.btnMinimizeSearchGradedPlays.TabIndex = 63
        Me.btnMinimizeSearchGradedPlays.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnMinimizeSearchGradedPlays, "Minimize the Officiating Search Tab")
        '
        'moveToAgg
        '
        Me.moveToAgg.BackColor = System.Drawing.Color.DimGray
        Me.moveToAgg.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.moveToAgg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.moveToAgg.Image = CType(resources.GetObject("moveToAgg.Image"), System.Drawing.Image)
        Me.moveToAgg.Location = New System.Drawing.Point(96, 49)
        Me.moveToAgg.Name = "moveToAgg"
        Me.moveToAgg.Size = New System.Drawing.Size(29, 29)
        Me.moveToAgg.TabIndex = 81
        Me.ToolTip1.SetToolTip(Me.moveToAgg, "Add field to selected list to be used for stats aggregation")
        Me.moveToAgg.UseVisualStyleBackColor = False
        '
        'moveToNonAgg
        '
        Me.moveToNonAgg.BackColor = System.Drawing.Color.DimGray
        Me.moveToNonAgg.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.moveToNonAgg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.moveToNonAgg.Image = CType(resources.GetObject("moveToNonAgg.Image"), System.Drawing.Image)
        Me.moveToNonAgg.Location = New System.Drawing.Point(96, 86)
        Me.moveToNonAgg.Name = "moveToNonAgg"
        Me.moveToNonAgg.Size = New System.Drawing.Size(29, 29)
        Me.moveToNonAgg.TabIndex = 82
        Me.ToolTip1.SetToolTip(Me.moveToNonAgg, "Remove field from selected list to be used for stats aggregation")
        Me.moveToNonAgg.UseVisualStyleBackColor = False
        '
        'moveDown
        '
        Me.moveDown.BackColor = System.Drawing.Color.DimGray
        Me.moveDown.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.moveDown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.moveDown.Image = CType(resources.GetObject("moveDown.Image"), System.Drawing.Image)
        Me.moveDown.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.moveDown.Location = New System.Drawing.Point(220, 86)
        Me.moveDown.Name = "moveDown"
        Me.moveDown.Size = New System.Drawing.Size(29, 29)
        Me.moveDown.TabIndex = 84
        Me.ToolTip1.SetToolTip(Me.moveDown, "Move down selected field")
        Me.moveDown.UseVisualStyleBackColor = False
        '
        'moveUp
        '
        Me.moveUp.BackColor = System.Drawing.Color.DimGray
        Me.moveUp.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.moveUp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.moveUp.Image = CType(resources.GetObject("moveUp.Image"), System.Drawing.Image)
        Me.moveUp.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.moveUp.Location = New System.Drawing.Point(220, 49)
        Me.moveUp.Name = "moveUp"
        Me.moveUp.Size = New System.Drawing.Size(29, 29)
        Me.moveUp.TabIndex = 83
        Me.ToolTip1.SetToolTip(Me.moveUp, "Move up selected field")
        Me.moveUp.UseVisualStyleBackColor = False
        '
        'btnRefresh
        '
        Me.btnRefresh.BackColor = System.Drawing.Color.DimGray
        Me.btnRefresh.Enabled = False
        Me.btnRefresh.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefresh.ForeColor = System.Drawing.Color.White
        Me.btnRefresh.Location = New System.Drawing.Point(252, 49)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(116, 29)
        Me.btnRefresh.TabIndex = 79
        Me.btnRefresh.Text = "Refresh"
        Me.ToolTip1.SetToolTip(Me.btnRefresh, "Refresh stats aggregation using selected fields and sorting")
        Me.btnRefresh.UseVisualStyleBackColor = False
        '
        'btnClearFind
        '
        Me.btnClearFind.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnClearFind.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnClearFind.FlatAppearance.BorderSize = 0
        Me.btnClearFind.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClearFind.Image = CType(resources.GetObject("btnClearFind.Image"), System.Drawing.Image)
        Me.btnClearFind.Location = New System.Drawing.Point(326, 4)
        Me.btnClearFind.Name = "btnClearFind"
        Me.btnClearFind.Size = New System.Drawing.Size(18, 18)
        Me.btnClearFind.TabIndex = 74
        Me.ToolTip1.SetToolTip(Me.btnClearFind, "Clear find")
        Me.btnClearFind.UseVisualStyleBackColor = True
        Me.btnClearFind.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(331, 29)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(646, 422)
        Me.PictureBox1.TabIndex = 50
        Me.PictureBox1.TabStop = False
        '
        'ImageListSorting
        '
        Me.ImageListSorting.ImageStream = CType(resources.GetObject("ImageListSorting.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListSorting.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListSorting.Images.SetKeyName(0, "DownArrow.png")
        Me.ImageListSorting.Images.SetKeyName(1, "UpArrow.png")
        '
        'lblVideoNotFound
        '
        Me.lblVideoNotFound.BackColor = System.Drawing.Color.Black
        Me.lblVideoNotFound.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVideoNotFound.ForeColor = System.Drawing.Color.Red
        Me.lblVideoNotFound.Location = New System.Drawing.Point(495, 185)
        Me.lblVideoNotFound.Name = "lblVideoNotFound"
        Me.lblVideoNotFound.Size = New System.Drawing.Size(336, 48)
        Me.lblVideoNotFound.TabIndex = 53
        Me.lblVideoNotFound.Text = "Video Not Found"
        Me.lblVideoNotFound.Visible = False
        '
        'cMnuPlaylist
        '
        Me.cMnuPlaylist.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cMnuRestorePlaylist, Me.cmnuRestoreSeparator, Me.cMnuNewPlaylist, Me.cMnuPlayPlaylist, Me.cMnuRefreshPlaylist, Me.cMnuDeletePlaylist, Me.cmnuAddPlaylistShortcut, Me.cMnuEmptyRecycleBin, Me.ToolStripSeparator1, Me.cMnuSendToPlaylist, Me.ToolStripSeparator2, Me.cmnuSortPlaylist, Me.ToolStripSeparator15, Me.cMnuExportPlaylist, Me.cMnuExportPlaylistPP, Me.cMnuExtractPlaylistVideo, Me.cMnuTakeOfflinePlaylist, Me.ToolStripSeparator3, Me.cMnuImportPlaylist, Me.ToolStripSeparator5, Me.cMnuPrintPlaylist, Me.ToolStripSeparator16, Me.cMnuPropertiesPlaylist})
        Me.cMnuPlaylist.Name = "ContextMenuStrip2"
        Me.cMnuPlaylist.Size = New System.Drawing.Size(192, 398)
        '
        'cMnuRestorePlaylist
        '
        Me.cMnuRestorePlaylist.Name = "cMnuRestorePlaylist"
        Me.cMnuRestorePlaylist.Size = New System.Drawing.Size(191, 22)
        Me.cMnuRestorePlaylist.Text = "Restore"
        Me.cMnuRestorePlaylist.Visible = False
        '
        'cmnuRestoreSeparator
        '
        Me.cmnuRestoreSeparator.Name = "cmnuRestoreSeparator"
        Me.cmnuRestoreSeparator.Size = New System.Drawing.Size(188, 6)
        Me.cmnuRestoreSeparator.Visible = False
        '
        'cMnuNewPlaylist
        '
        Me.cMnuNewPlaylist.Name = "cMnuNewPlaylist"
        Me.cMnuNewPlaylist.Size = New System.Drawing.Size(191, 22)
        Me.cMnuNewPlaylist.Text = "New"
        '
        'cMnuPlayPlaylist
        '
        Me.cMnuPlayPlaylist.Name = "cMnuPlayPlaylist"
        Me.cMnuPlayPlaylist.Size = New System.Drawing.Size(191, 22)
        Me.cMnuPlayPlaylist.Text = "Play"
        '
        'cMnuRefreshPlaylist
        '
        Me.cMnuRefreshPlaylist.Name = "cMnuRefreshPlaylist"
        Me.cMnuRefreshPlaylist.Size = New System.Drawing.Size(191, 22)
        Me.cMnuRefreshPlaylist.Text = "Refresh"
        '
        'cMnuDeletePlaylist
        '
        Me.cMnuDeletePlaylist.Name = "cMnuDeletePlaylist"
        Me.cMnuDeletePlaylist.Size = New System.Drawing.Size(191, 22)
        Me.cMnuDeletePlaylist.Text = "Delete"
        '
        'cmnuAddPlaylistShortcut
        '
        Me.cmnuAddPlaylistShortcut.Name = "cmnuAddPlaylistShortcut"
        Me.cmnuAddPlaylistShortcut.Size = New System.Drawing.Size(191, 22)
        Me.cmnuAddPlaylistShortcut.Text = "Add Tagging Shortcut"
        '
        'cMnuEmptyRecycleBin
        '
        Me.cMnuEmptyRecycleBin.Name = "cMnuEmptyRecycleBin"
        Me.cMnuEmptyRecycleBin.Size = New System.Drawing.Size(191, 22)
        Me.cMnuEmptyRecycleBin.Text = "Empty Recycle Bin"
        Me.cMnuEmptyRecycleBin.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(188, 6)
        '
        'cMnuSendToPlaylist
        '
        Me.cMnuSendToPlaylist.Name = "cMnuSendToPlaylist"
        Me.cMnuSendToPlaylist.Size = New System.Drawing.Size(191, 22)
        Me.cMnuSendToPlaylist.Text = "Send To..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(188, 6)
        '
        'cmnuSortPlaylist
        '
        Me.cmnuSortPlaylist.Name = "cmnuSortPlaylist"
        Me.cmnuSortPlaylist.Size = New System.Drawing.Size(191, 22)
        Me.cmnuSortPlaylist.Text = "Sort Child Playlists"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(188, 6)
        '
        'cMnuExportPlaylist
        '
        Me.cMnuExportPlaylist.Enabled = False
        Me.cMnuExportPlaylist.Name = "cMnuExportPlaylist"
        Me.cMnuExportPlaylist.Size = New System.Drawing.Size(191, 22)
        Me.cMnuExportPlaylist.Text = "Export..."
        '
        'cMnuExportPlaylistPP
        '
        Me.cMnuExportPlaylistPP.Name = "cMnuExportPlaylistPP"
        Me.cMnuExportPlaylistPP.Size = New System.Drawing.Size(191, 22)
        Me.cMnuExportPlaylistPP.Text = "Export to PowerPoint"
        '
        'cMnuExtractPlaylistVideo
        '
        Me.cMnuExtractPlaylistVideo.Name = "cMnuExtractPlaylistVideo"
        Me.cMnuExtractPlaylistVideo.Size = New System.Drawing.Size(191, 22)
        Me.cMnuExtractPlaylistVideo.Text = "Extract Video Clips"
        '
        'cMnuTakeOfflinePlaylist
        '
        Me.cMnuTakeOfflinePlaylist.Name = "cMnuTakeOfflinePlaylist"
        Me.cMnuTakeOfflinePlaylist.Size = New System.Drawing.Size(191, 22)
        Me.cMnuTakeOfflinePlaylist.Text = "Take Offline"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(188, 6)
        '
        'cMnuImportPlaylist
        '
        Me.cMnuImportPlaylist.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cMnuImportPlaylistXML, Me.cMnuImportPlaylistTXT, Me.cMnuImportVendorDisk})
        Me.cMnuImportPlaylist.Enabled = False
        Me.cMnuImportPlaylist.Name = "cMnuImportPlaylist"
        Me.cMnuImportPlaylist.Size = New System.Drawing.Size(191, 22)
        Me.cMnuImportPlaylist.Text = "Import"
        '
        'cMnuImportPlaylistXML
        '
        Me.cMnuImportPlaylistXML.Name = "cMnuImportPlaylistXML"
        Me.cMnuImportPlaylistXML.Size = New System.Drawing.Size(146, 22)
        Me.cMnuImportPlaylistXML.Text = "XML..."
        '
        'cMnuImportPlaylistTXT
        '
        Me.cMnuImportPlaylistTXT.Name = "cMnuImportPlaylistTXT"
        Me.cMnuImportPlaylistTXT.Size = New System.Drawing.Size(146, 22)
        Me.cMnuImportPlaylistTXT.Text = "TXT..."
        '
        'cMnuImportVendorDisk
        '
        Me.cMnuImportVendorDisk.Name = "cMnuImportVendorDisk"
        Me.cMnuImportVendorDisk.Size = New System.Drawing.Size(146, 22)
        Me.cMnuImportVendorDisk.Text = "Vendor Disk..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(188, 6)
        '
        'cMnuPrintPlaylist
        '
        Me.cMnuPrintPlaylist.Name = "cMnuPrintPlaylist"
        Me.cMnuPrintPlaylist.Size = New System.Drawing.Size(191, 22)
        Me.cMnuPrintPlaylist.Text = "Print"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(188, 6)
        '
        'cMnuPropertiesPlaylist
        '
        Me.cMnuPropertiesPlaylist.Name = "cMnuPropertiesPlaylist"
        Me.cMnuPropertiesPlaylist.Size = New System.Drawing.Size(191, 22)
        Me.cMnuPropertiesPlaylist.Text = "Properties"
        '
        'cMnuCloudRoot
        '
        Me.cMnuCloudRoot.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cMnuCloudLogOut})
        Me.cMnuCloudRoot.Name = "ContextMenuCloudRoot"
        Me.cMnuCloudRoot.Size = New System.Drawing.Size(118, 26)
        '
        'cMnuCloudLogOut
        '
        Me.cMnuCloudLogOut.Name = "cMnuCloudLogOut"
        Me.cMnuCloudLogOut.Size = New System.Drawing.Size(117, 22)
        Me.cMnuCloudLogOut.Text = "Log Out"
        Me.cMnuCloudLogOut.Visible = False
        '
        'cMnuDelMediaItem
        '
        Me.cMnuDelMediaItem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuRestoreMediaItem, Me.cmnuRestoreMediaItemSeparator, Me.cmnuPlayMediaItem, Me.ToolStripSeparator19, Me.cmnuLoadGameMediaItem, Me.ToolStripSeparator4, Me.mnuDeleteMediaItem, Me.mnuDuplicateMediaItem, Me.ToolStripSeparator20, Me.cMnuSendToMediaItem, Me.ToolStripSeparator17, Me.cMnuEditVideoClipMediaItem, Me.cmnuAddMissingAnglesMediaItem, Me.ToolStripSeparator18, Me.cMnuExtractVideoClipsMediaItem, Me.ToolStripSeparator6, Me.cMnuPropertiesMediaItem})
        Me.cMnuDelMediaItem.Name = "cMnuDelCutupPlay"
        Me.cMnuDelMediaItem.Size = New System.Drawing.Size(180, 266)
        '
        'cmnuRestoreMediaItem
        '
        Me.cmnuRestoreMediaItem.Name = "cmnuRestoreMediaItem"
        Me.cmnuRestoreMediaItem.Size = New System.Drawing.Size(179, 22)
        Me.cmnuRestoreMediaItem.Text = "Restore"
        Me.cmnuRestoreMediaItem.Visible = False
        '
        'cmnuRestoreMediaItemSeparator
        '
        Me.cmnuRestoreMediaItemSeparator.Name = "cmnuRestoreMediaItemSeparator"
        Me.cmnuRestoreMediaItemSeparator.Size = New System.Drawing.Size(176, 6)
        Me.cmnuRestoreMediaItemSeparator.Visible = False
        '
        'cmnuPlayMediaItem
        '
        Me.cmnuPlayMediaItem.Name = "cmnuPlayMediaItem"
        Me.cmnuPlayMediaItem.Size = New System.Drawing.Size(179, 22)
        Me.cmnuPlayMediaItem.Text = "Play"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(176, 6)
        '
        'cmnuLoadGameMediaItem
        '
        Me.cmnuLoadGameMediaItem.Name = "cmnuLoadGameMediaItem"
        Me.cmnuLoadGameMediaItem.Size = New System.Drawing.Size(179, 22)
        Me.cmnuLoadGameMediaItem.Text = "Load Game"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(176, 6)
        '
        'mnuDeleteMediaItem
        '
        Me.mnuDeleteMediaItem.Name = "mnuDeleteMediaItem"
        Me.mnuDeleteMediaItem.Size = New System.Drawing.Size(179, 22)
        Me.mnuDeleteMediaItem.Text = "Delete"
        '
        'mnuDuplicateMediaItem
        '
        Me.mnuDuplicateMediaItem.Name = "mnuDuplicateMediaItem"
        Me.mnuDuplicateMediaItem.Size = New System.Drawing.Size(179, 22)
        Me.mnuDuplicateMediaItem.Text = "Duplicate"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(176, 6)
        '
        'cMnuSendToMediaItem
        '
        Me.cMnuSendToMediaItem.Name = "cMnuSendToMediaItem"
        Me.cMnuSendToMediaItem.Size = New System.Drawing.Size(179, 22)
        Me.cMnuSendToMediaItem.Text = "Send To..."
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(176, 6)
        '
        'cMnuEditVideoClipMediaItem
        '
        Me.cMnuEditVideoClipMediaItem.Name = "cMnuEditVideoClipMediaItem"
        Me.cMnuEditVideoClipMediaItem.Size = New System.Drawing.Size(179, 22)
        Me.cMnuEditVideoClipMediaItem.Text = "Edit Video Clip"
        '
        'cmnuAddMissingAnglesMediaItem
        '
        Me.cmnuAddMissingAnglesMediaItem.Name = "cmnuAddMissingAnglesMediaItem"
        Me.cmnuAddMissingAnglesMediaItem.Size = New System.Drawing.Size(179, 22)
        Me.cmnuAddMissingAnglesMediaItem.Text = "Add Missing Angles"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(176, 6)
        '
        'cMnuExtractVideoClipsMediaItem
        '
        Me.cMnuExtractVideoClipsMediaItem.Name = "cMnuExtractVideoClipsMediaItem"
        Me.cMnuExtractVideoClipsMediaItem.Size = New System.Drawing.Size(179, 22)
        Me.cMnuExtractVideoClipsMediaItem.Text = "Extract Video Clips"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(176, 6)
        '
        'cMnuPropertiesMediaItem
        '
        Me.cMnuPropertiesMediaItem.Name = "cMnuPropertiesMediaItem"
        Me.cMnuPropertiesMediaItem.Size = New System.Drawing.Size(179, 22)
        Me.cMnuPropertiesMediaItem.Text = "Properties"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(178, 6)
        '
        'lblVideoNotFoundPath
        '
        Me.lblVideoNotFoundPath.BackColor = System.Drawing.Color.Black
        Me.lblVideoNotFoundPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVideoNotFoundPath.ForeColor = System.Drawing.Color.Red
        Me.lblVideoNotFoundPath.Location = New System.Drawing.Point(349, 265)
        Me.lblVideoNotFoundPath.Name = "lblVideoNotFoundPath"
        Me.lblVideoNotFoundPath.Size = New System.Drawing.Size(609, 154)

        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
    End Sub
End Class
