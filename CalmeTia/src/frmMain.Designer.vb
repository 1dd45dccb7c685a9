Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Private Shared mediaCenterRequestList As New System.Collections.Generic.SynchronizedCollection(Of CloudDownloadService.S3Request)

    Public Sub New()
        logger = NLog.LogManager.GetCurrentClassLogger()
        isLoading = True
        leagues = New List(Of String)()
        timerCheckVideoPaths = New System.Windows.Forms.Timer()
        timerXMLDownloadedDownloadGame = New System.Windows.Forms.Timer()
        findVideo = New VideoFinder(mediaCenterRequestList, notifier)
        beganSearch = False
        debugfileName = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), DateTime.Now.ToString("yyyy-MM-dd HH.mm.ss") & " _ CalmeTia Cloud.log")
        loadVisionDVRForm = New frmLoadVisionDVRWizard()
        telestration = New SYRITRA.Telestration.Telestration()
        telestrationToolsForm = New frmTelestrationTools()
        timerAttendee = New System.Windows.Forms.Timer()
        ToolTip1 = New System.Windows.Forms.ToolTip()
        timerListenToMicrophone = New System.Windows.Forms.Timer()
        mutex = New System.Threading.Mutex()
        sampleRate = 44100
        bitsPerSample = 16
        channels = 2
        audioFifo = New WaveLib.FifoStream()
        audioLevels = New List(Of Integer)()
        fillerUpdateCounter = 0UI
        loadRecordingsPathOnStartup = ""
        recordingsPath = ""
        gsisData = New Models.GSISData()
        volumeMutedImage = Helpers.GetImageResource("VolumeMutedWhite.png")
        volumeUnmutedImage = Helpers.GetImageResource("VolumeUnMutedWhite.png")
        syncKey = New Object()
        cameraAngleSelectorControl = Nothing
        cloudPing = New System.Windows.Forms.Timer()
        mSoftwareUpdateDialogUp = False
        mTimerFinishPageLoad = New System.Windows.Forms.Timer()
        bFinishedPageLoad = False
        mFrmDialog = New Telerik.WinControls.UI.RadOpenFileDialog()
        mediaCenterStatusTableLock = New Object()
        checkVideoPathsThread = New System.Threading.Thread(AddressOf CheckVideoPathsAsync)
        playsHashTable = New Hashtable()
        mFrmDownloadManager = New frmCloudDownloadManager()
        mQueueingCloudDownloads = False
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Friend WithEvents rpbxSearch As Telerik.WinControls.UI.RadPictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblSearchStatus As System.Windows.Forms.Label
    Friend WithEvents pbxNFLShield As System.Windows.Forms.PictureBox
    Friend WithEvents llFile As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlTopBar As System.Windows.Forms.Panel
    Friend WithEvents llMedia As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlControlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnSearchPrev As System.Windows.Forms.Button
    Friend WithEvents btnSearchNext As System.Windows.Forms.Button
    Friend WithEvents btnMinimize As System.Windows.Forms.Button
    Friend WithEvents btnMaximize As System.Windows.Forms.Button
    Friend WithEvents rpnlSearch As Telerik.WinControls.UI.RadPanel
    Friend WithEvents rtxtSearch As Telerik.WinControls.UI.RadTextBoxControl
    Friend WithEvents ucStatusBar As UserControls.VisionStatusBarControl
    Friend WithEvents rmnuFile As Telerik.WinControls.UI.RadContextMenu
    Friend WithEvents rmnuOpenVideoFile As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuOpenVisionDvrRecording As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuPlayList As Telerik.WinControls.UI.RadContextMenu
    Friend WithEvents rmnuSelectGame As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuExplore As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuFileSep1 As Telerik.WinControls.UI.RadMenuSeparatorItem
    Friend WithEvents rmnuManageVideoPaths As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuConfigureDbConnections As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuFileSep2 As Telerik.WinControls.UI.RadMenuSeparatorItem
    Friend WithEvents rmnuPrintPlays As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuFileSep3 As Telerik.WinControls.UI.RadMenuSeparatorItem
    Friend WithEvents rmnuExit As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuHelp As Telerik.WinControls.UI.RadContextMenu
    Friend WithEvents rmnuUserGuide As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuTechnicalGuide As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuLatestReleaseNotes As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuHelpSep1 As Telerik.WinControls.UI.RadMenuSeparatorItem
    Friend WithEvents rmnuDebug As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuHelpSep2 As Telerik.WinControls.UI.RadMenuSeparatorItem
    Friend WithEvents rmnuAbout As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents llHelp As System.Windows.Forms.LinkLabel
End Class
