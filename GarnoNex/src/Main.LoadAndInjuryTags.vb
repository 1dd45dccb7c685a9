' Handles the main form's startup and copies injury tags from the tag web service into the local
' recordings. Main_Load sets up logging, starts a background update check, wires up the web
' service and a play updater, and then waits for the splash screen. When the play updater raises
' PlaysChanged, PlaysUpdated links service tags to plays within 30 seconds of them. If any link
' changed, UpdateDisplays posts work to the UI thread that drops deleted tags and merges the rest
' into mRecordings, saving its XML file on change. InitializeWebService must capture that UI
' context before a plays event reaches UpdateDisplays.
Imports System.IO
Imports System.Text
Imports System.Web.Services.Protocols
Imports System.Configuration
Imports System.Xml
Imports SelveTec
Imports MetadataManager
Imports GarnoNex.wservice
Imports VideoTagAPI
Imports VideoTagCore


Partial Public Class Main
    Inherits System.Windows.Forms.Form

    Private mRecordings As RecordingsClass
    Private mCurrentRecording As RecordingsClass.Recording
    Private WithEvents mFrmTags As frmTags
    Private WithEvents mFrmTag As frmTag
    Private mLiveMode As Boolean
    Private WithEvents mTimerPlay As Timer
    Private WithEvents mTimerCapture As Timer
    ''' <summary>
    ''' Set in Main_Load when the Ctrl key is held as the form loads.
    ''' </summary>
    Private bCtrlPressedOnLaunch As Boolean
    ''' <summary>
    ''' True only while UpdateSoftware's dialog is showing; its Finally block resets it even if the
    ''' dialog or download fails.
    ''' </summary>
    Private mSoftwareUpdateDialogUp As Boolean

    Public Property MediaPath() As String
        Get
            ' Makes sure the NFLDVR subfolder exists before the path is handed out, so callers can
            ' write into it straight away.
            CheckMediaPath()
            Return ConfigurationManager.AppSettings("MediaPath").ToString()
        End Get
        Set(ByVal value As String)
            ' The saved config is updated and read again. CheckMediaPath reads the new value, so
            ' it must run after this.
            util.saveConfigKey("MediaPath", value)
            CheckMediaPath()
        End Set
    End Property

    ''' <summary>
    ''' Creates the NFLDVR folder under the configured media path. An empty setting creates nothing,
    ''' and the Exists check makes repeated calls do nothing once the folder is there.
    ''' </summary>
    Private Sub CheckMediaPath()
        If ConfigurationManager.AppSettings("MediaPath").ToString() <> "" Then
            Dim tempPath As String = String.Format("{0}\NFLDVR", ConfigurationManager.AppSettings("MediaPath").ToString())

            If Not Directory.Exists(tempPath) Then
                Directory.CreateDirectory(tempPath)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Read on every access rather than cached, so a value saved through the setter is seen by the
    ''' next reader. UpdateDisplays passes it to the tags form.
    ''' </summary>
    Public Property GSIS_URL() As String
        Get
            Return ConfigurationManager.AppSettings("GSIS_URL").ToString()
        End Get
        Set(ByVal value As String)
            util.saveConfigKey("GSIS_URL", value)
        End Set
    End Property

    ''' <summary>
    ''' Runs on the background thread started in Main_Load. It fetches version.xml from the
    ''' configured base URL, compares it with the running product version and offers the download on
    ''' the UI thread.
    ''' </summary>
    Private Sub checkForUpdates()
        Dim sLatestVersion As String = ""
        Dim XN As XmlNode = Nothing
        Dim sVersionXML As String = ""
        Try
            Dim softwareUpdateBaseURL As String = ConfigurationManager.AppSettings("SoftwareUpdateBaseURL").ToString()
            sVersionXML = util.HttpGetString(softwareUpdateBaseURL & "version.xml", Encoding.UTF7, 0)


            Dim xe As New XmlDocument
            xe.LoadXml(sVersionXML)
            ' Expects a root element named version with a value attribute. Without it
            ' sLatestVersion stays empty and the comparison below offers nothing.
            XN = xe.SelectSingleNode("version")
            If XN IsNot Nothing Then
                sLatestVersion = XN.Attributes("value").Value
            End If

            Dim sCurrentVersion As String = Application.ProductVersion
            ' Version compares field by field as numbers. A latest value whose third field is 10
            ' beats a current one whose third field is 9, which a plain string compare would get
            ' wrong.
            If sLatestVersion <> "" AndAlso New Version(sCurrentVersion) < New Version(sLatestVersion) Then

                ' Started from a worker thread, so this branch normally runs: the dialog must be
                ' shown on the UI thread, and Invoke blocks until the user answers.
                If Me.InvokeRequired Then
                    Dim deleg As New UpdateSoftwareDelegate(AddressOf UpdateSoftware)
                    Me.Invoke(deleg, softwareUpdateBaseURL, sLatestVersion)
                Else
                    If Windows.Forms.MessageBox.Show(Me, "A new version of SYRITRA Vision DVR is available. After downloading, run Setup.bat to install." & ControlChars.NewLine & ControlChars.NewLine & "Would you like to download the new version now?", "Software Update Available", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then
                        Process.Start("iexplore.exe", softwareUpdateBaseURL & "GarnoNex_" & sLatestVersion & ".zip")
                        ' Stops any channel scan and the capture before End terminates the
                        ' process, so no recording is left half-written.
                        If Not mSelveTec Is Nothing Then
                            If util.gChannelScan.ScanType <> ScanType.None Then
                                mSelveTec.StopChannelScan(util.gChannelScan)
                            End If
                            StopCapture(False)
                        End If
                        End
                    End If
                End If

            End If
        Catch ex As Exception
            ' Any failure, such as no network, bad XML or an unparsable version string, quietly
            ' skips the update check without troubling the user.
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Matches UpdateSoftware's parameters so Me.Invoke can pass both strings through to the UI
    ''' thread.
    ''' </summary>
    Private Delegate Sub UpdateSoftwareDelegate(softwareUpdateBaseURL As String, sLatestVersion As String)

    Private Sub UpdateSoftware(softwareUpdateBaseURL As String, sLatestVersion As String)
        Try
            mSoftwareUpdateDialogUp = True
            If Windows.Forms.MessageBox.Show(Me, "A new version of SYRITRA Vision DVR is available. After downloading, run Setup.bat to install." & ControlChars.NewLine & ControlChars.NewLine & "Would you like to download the new version now?", "Software Update Available", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then
                ' Starts an external process on the download address, for example the base URL
                ' followed by GarnoNex_ plus the latest version and .zip.
                Process.Start("iexplore.exe", softwareUpdateBaseURL & "GarnoNex_" & sLatestVersion & ".zip")
                If Not mSelveTec Is Nothing Then
                    If util.gChannelScan.ScanType <> ScanType.None Then
                        mSelveTec.StopChannelScan(util.gChannelScan)
                    End If
                    StopCapture(False)
                End If
                End
            End If
        Catch ex As Exception
            MsgBox("Error starting the software update." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "SYRITRA Vision DVR")
        Finally
            mSoftwareUpdateDialogUp = False
        End Try
    End Sub

    ''' <summary>
    ''' The order matters. Logging comes first so later Console output lands in the file, and the
    ''' web service is set up before the play updater so its handler finds a synchronization
    ''' context.
    ''' </summary>
    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Console.SetOut in SetupLogging redirects every Console.WriteLine used for errors in
            ' this class.
            If util.gConfiguration.LoggingEnabled Then
                SetupLogging()
            End If

            'Store this global so it is available to any object needing it
            util.gLorleNia = LorleNia

            'Check if CTRL was pressed on launch
            If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
                bCtrlPressedOnLaunch = True
            End If

            Init()

            CalroMex.BottomSize = 21
            CalroMex.SetBottomFont("Arial Bold", 16, True, False, False, False)
            CalroMex.BottomForeColor = System.Drawing.Color.White
            CalroMex.BottomTextAlignment = Global.CalroMex.TextAlignment.Center

            'check if there are any updates
            Dim checkForUpdatesThread As New System.Threading.Thread(AddressOf checkForUpdates)
            ' The update check runs off the UI thread so a slow or unreachable server does not
            ' delay startup.
            checkForUpdatesThread.Start()

            If (util.gDebugMode = True) Then
                CalroMex.LoggingEnabled = True
                CalroMex.LoggingOutputDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            End If

            AddHandler Application.ApplicationExit, AddressOf Application_ApplicationExit
            If (util.gSendTags = True) Then
                ' Called from Load on the UI thread, so the context InitializeWebService captures
                ' is the form's own; UpdateDisplays later posts to it.
                InitializeWebService()
            End If

            'Show splash screen and wait until allowed
            Dim SplashScreen As SplashScreen
            SplashScreen = CType(My.Application.SplashScreen, SplashScreen)
            ' Busy-waits until the splash screen allows closing. If the splash reports
            ' ApplicationExit, the process stops without showing the form.
            Do While SplashScreen.AllowClose = False
                System.Threading.Thread.SpinWait(15)
            Loop
            If SplashScreen.ApplicationExit Then
                Environment.Exit(0)
            End If

            Focus()
            Activate()

            [Global].gPlayUpdater = New PlayUpdater()
            ' PlaysUpdated can fire from then on, so everything it touches must already be set up
            ' above.
            AddHandler [Global].gPlayUpdater.PlaysChanged, AddressOf PlaysUpdated
            If mCurrentRecording IsNot Nothing AndAlso mCurrentRecording.Game IsNot Nothing Then
                [Global].CurrentGame = mCurrentRecording.Game
            End If

        Catch ex As Exception
            ' Any startup failure is fatal: the message is shown and End stops the application.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SYRITRA Vision DVR")
            End
        End Try
    End Sub

    Private Sub SetupLogging()
        Try
            ' Logs go in a Logs folder next to the version-specific user data folder, so they are
            ' shared across versions.
            Dim basePath As String = Directory.GetParent(Application.UserAppDataPath).ToString()
            Dim logsPath As String = Path.Combine(basePath, "Logs")
            If Not Directory.Exists(logsPath) Then
                Directory.CreateDirectory(logsPath)
            End If

            Dim index As Integer = 1
            Dim basename As String = "Log_" & DateTime.Now.ToString("dd-MM-yyyy")
            ' Picks the first unused index for today. If Log_<date>_1.txt and _2.txt exist, index
            ' ends at 3 and a new file is created.
            While IO.File.Exists(Path.Combine(logsPath, basename & "_" & index & ".txt"))
                index += 1
            End While

            ' AutoFlush writes every line at once, so the log is complete even if the process ends
            ' abruptly through End.
            Console.SetOut(New StreamWriter(Path.Combine(logsPath, basename & "_" & index & ".txt")) With {.AutoFlush = True})
        Catch ex As Exception
            MsgBox("Error setting up logging" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "SYRITRA Vision DVR")
        End Try
    End Sub

    ''' <summary>
    ''' Has two parts: it relinks service injury tags to the new plays, and in live mode it
    ''' refreshes the play list. It may be called off the UI thread.
    ''' </summary>
    Public Sub PlaysUpdated(ByVal sender As Object, ByVal e As PlaysChangedEventArgs)
        ' Works only when the tag service is loaded for the same game as the current recording, so
        ' tags are never matched to another game's plays.
        If util.gSendTags AndAlso mCurrentRecording IsNot Nothing AndAlso mCurrentRecording.Game IsNot Nothing AndAlso TagAPI.CurrentGameKey = mCurrentRecording.Game.GameKey Then
            Try
                Dim tagsUpdated As Boolean = False
                Dim webServiceTags As VideoTagCollection = TagAPI.GetTags(VideoTagType.Injury)
                If webServiceTags IsNot Nothing Then
                    tagsUpdated = FillInjuryTagsWithPlays(webServiceTags, e.NewPlays)
                    If tagsUpdated Then
                        ' Syncs the service and refreshes displays only when at least one tag's
                        ' play link actually changed.
                        TagAPI.SyncBlockchain()
                        UpdateDisplays()
                    End If
                End If
            Catch ex As Exception
                Console.WriteLine("Failed to update plays. " & vbCrLf & vbCrLf & ex.Message)
            End Try
        End If

        If mCurrentRecording IsNot Nothing AndAlso mCurrentRecording.Game IsNot Nothing And mLiveMode Then
            If Me.InvokeRequired Then
                ' Plays are loaded on the calling thread, and only the UI refresh is marshalled,
                ' so the UI thread is not blocked by the load.
                util.gGSIS.LoadPlays(mCurrentRecording.Game)
                Me.Invoke(New MethodInvoker(Sub()
                                                UpdatePlays(False)
                                            End Sub))
            Else
                ' On the UI thread the play selection form is told whether the last plays update
                ' succeeded.
                mFrmPlaySelect.SelectedRecording = mCurrentRecording
                If util.gGSIS.LastPlaysUpdateSuccessful Then
                    mFrmPlaySelect.UpdateFormState(util.StateValues.Found)
                Else
                    mFrmPlaySelect.UpdateFormState(util.StateValues.NotFound)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True if any tag's PlayId was changed through TagAPI. When plays is empty the Try
    ''' block falls through and the function returns False by default, leaving tags untouched.
    ''' </summary>
    Public Function FillInjuryTagsWithPlays(ByVal tags As VideoTagCollection, ByVal plays As List(Of Play)) As Boolean
        Try
            If plays.Count > 0 Then
                Dim isUpdated As Boolean = False

                For Each item As VideoTag In tags
                    ' A tag pointing at a play that is no longer in the list is cleared to 0, so
                    ' it can be matched again below.
                    If Not plays.Any(Function(play) play.PlayID = item.PlayId) Then
                        TagAPI.UpdatePlayID(item, 0)
                        isUpdated = True
                    End If

                    If item.PlayId <= 0 Then
                        ' Takes the highest PlayID among plays within 30 seconds either side of
                        ' the tag. A tag at 12:00:00 with plays 50 at 11:59:40 and 51 at 12:00:20
                        ' gets 51.
                        Dim play As Play = (From x In plays
                                            Order By x.PlayID Descending
                                            Where (item.TimeOfDay.AddSeconds(-30) <= CDate(x.TimeOfDayFull) AndAlso (item.TimeOfDay.AddSeconds(30) >= CDate(x.TimeOfDayFull)))).FirstOrDefault
                        If play IsNot Nothing Then
                            TagAPI.UpdatePlayID(item, play.PlayID)
                            isUpdated = True
                        End If
                    End If
                Next
                Return isUpdated
            End If
        Catch ex As Exception
            Console.WriteLine(ex)
            Return False
        End Try
    End Function

    Private _synchronizationContext As System.Threading.SynchronizationContext
    Public Property synchronizationContext() As System.Threading.SynchronizationContext
        Get
            Return _synchronizationContext
        End Get
        Set(ByVal value As System.Threading.SynchronizationContext)
            _synchronizationContext = value
        End Set
    End Property

    Private Sub InitializeWebService()
        ' Captured on the calling thread, the UI thread when called from Main_Load. UpdateDisplays
        ' posts to this context.
        synchronizationContext = System.Threading.SynchronizationContext.Current

        AddHandler TagAPI.TagBlockchainUpdated, AddressOf TagAPI_TagBlockchainUpdated

        ' A game key of 0 or less is not loaded into TagAPI.
        If mCurrentRecording IsNot Nothing AndAlso mCurrentRecording.Game IsNot Nothing AndAlso mCurrentRecording.Game.GameKey > 0 Then
            TagAPI.LoadGameKey(mCurrentRecording.Game.GameKey)
        End If
    End Sub

    Private Sub Application_ApplicationExit(ByVal sender As Object, ByVal e As EventArgs)
        ' Runs when the application exits, to clean up the tag API and stop the play updater's
        ' background work.
        TagAPI.CleanUp()
        If [Global].gPlayUpdater IsNot Nothing Then
            [Global].gPlayUpdater.StopUpdater()
        End If
    End Sub

    Private Sub UpdateDisplays()
        Try
            ' Includes deleted tags, which RemoveDeletedTags needs in order to find the local
            ' copies to drop.
            Dim orderedTags As IOrderedEnumerable(Of VideoTag) = TagAPI.GetTags(VideoTagType.Injury).OrderBy(Function(x) x.PlayId).ThenBy(Function(x) x.TimeOfDay)
            Dim currentGameKey As Integer? = mCurrentRecording?.Game?.GameKey
            If Not currentGameKey.HasValue Then
                ' With no current game, -1 is used, so the work below matches only recordings
                ' whose game key is -1.
                currentGameKey = -1
            End If
            ' Post queues the work onto the UI thread without waiting, because it changes
            ' recordings and form data that the UI also uses.
            synchronizationContext.Post(New System.Threading.SendOrPostCallback(
            Sub(state)
                RemoveDeletedTags(orderedTags, currentGameKey)
                ' Deleted tags are left out here. Ordering by PlayId and then time makes the
                ' replay names in ConvertInjuryTagsToTagsObject follow time order within each
                ' play.
                Dim injuryTags As IEnumerable(Of VideoTag) = (From x In TagAPI.GetTags(VideoTagType.Injury)
                                                              Where x.Deleted = False
                                                              Order By x.PlayId, x.TimeOfDay
                                                              Select x)
                ConvertInjuryTagsToTagsObject(injuryTags, currentGameKey)

                If mFrmTags IsNot Nothing Then
                    mFrmTags.PopulateTagData(Me.GSIS_URL, currentGameKey)
                End If
            End Sub), Nothing)
        Catch ex As Exception
            Console.WriteLine("Failed UpdateDisplays(): " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Removes local tags of the given game whose service copy, found by TagBlockGuid, is marked
    ''' Deleted. A tag with no matching service tag is kept.
    ''' </summary>
    Private Sub RemoveDeletedTags(ByVal tags As IEnumerable(Of VideoTag), ByVal currentGameKey As Integer)
        Dim tagRecording As RecordingsClass.Recording
        For Each tagRecording In mRecordings.Recordings
            If tagRecording.Tags IsNot Nothing AndAlso Not tagRecording.Game Is Nothing AndAlso tagRecording.Game.GameKey = currentGameKey Then
                ' Loops over a copy, so removing from tagRecording.Tags does not break the
                ' enumeration.
                For Each mTagToRemove As TagsClass.Tag In tagRecording.Tags.ToArray
                    If Not mTagToRemove.TagBlockGuid.Equals(Guid.Empty) Then
                        Try
                            Dim tag As VideoTag = tags.FirstOrDefault(Function(x) x.TagBlockGuid = mTagToRemove.TagBlockGuid)
                            If tag IsNot Nothing AndAlso tag.Deleted Then
                                tagRecording.Tags.Remove(mTagToRemove)
                            End If
                        Catch ex As Exception
                            Console.WriteLine("Unable to remove tag:" & ex.Message)
                        End Try
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Merges service injury tags into every recording of the game whose time span holds the tag.
    ''' It updates existing local tags, adds new ones, names replays and reports the tags that fit
    ''' no recording.
    ''' </summary>
    Private Sub ConvertInjuryTagsToTagsObject(ByRef injuryTags As IEnumerable(Of VideoTag), ByVal currentGameKey As Integer)
        Try
            Dim tempTags As List(Of TagsClass.Tag) = New List(Of TagsClass.Tag)
            Dim iTagID As Integer = 1
            Dim bTagsUpdated As Boolean = False
            ' Holds the last replay name for each play, club, jersey and recording. It is rebuilt
            ' on each call, so names are always worked out from the current ordering.
            Dim replayCounters As Dictionary(Of String, String) = New Dictionary(Of String, String)
            Dim tagRecording As RecordingsClass.Recording = Nothing
            Dim unmatchedTags As List(Of TagsClass.Tag) = New List(Of TagsClass.Tag)
            For Each injuryTag As InjuryTag In injuryTags
                Dim newtag As TagsClass.Tag = New TagsClass.Tag
                newtag.ID = iTagID
                newtag.Name = injuryTag.GetComment
                Dim tagTime As DateTime = injuryTag.TimeOfDay
                tagTime = tagTime.ToLocalTime
                ' Keeps only the local time of day in seconds. For example, 13:05:10 becomes
                ' 13*3600 + 5*60 + 10 = 47110.
                Dim dtime As TimeSpan = New TimeSpan(tagTime.Hour, tagTime.Minute, tagTime.Second)
                newtag.TimeOfDay = CInt(dtime.TotalSeconds)
                Dim tagHasBeenUsed As Boolean = False
                For Each tagRecording In mRecordings.Recordings
                    ' The start time is exclusive and the end inclusive. An empty EndDateTime
                    ' means the recording is still open and is treated as running to
                    ' Date.MaxValue.
                    If Not tagRecording.Game Is Nothing AndAlso tagRecording.Game.GameKey = currentGameKey AndAlso tagTime > Convert.ToDateTime(tagRecording.StartDateTime) AndAlso tagTime <= CDate(IIf(tagRecording.EndDateTime = "", Date.MaxValue, tagRecording.EndDateTime)) Then
                        If tagRecording.Tags Is Nothing Then
                            tagRecording.Tags = New List(Of TagsClass.Tag)
                        End If

                        ' Tags are matched by TagBlockGuid, so a service tag already in this
                        ' recording is updated rather than added twice.
                        Dim mTag As TagsClass.Tag = tagRecording.Tags.FirstOrDefault(Function(tag) (tag.TagBlockGuid = injuryTag.TagBlockGuid))

                        If mTag IsNot Nothing Then
                            tagHasBeenUsed = True
                            ' Only a positive service PlayId overwrites the local one, so a
                            ' service tag with no play never clears a local link.
                            If mTag.PlayID <= 0 AndAlso injuryTag.PlayId > 0 Then
                                mTag.PlayID = injuryTag.PlayId
                                bTagsUpdated = True
                            ElseIf mTag.PlayID > 0 AndAlso injuryTag.PlayId > 0 AndAlso injuryTag.PlayId <> mTag.PlayID Then
                                mTag.PlayID = injuryTag.PlayId
                                bTagsUpdated = True
                            End If

                            If mTag.PlayID > 0 Then
                                Dim value As String = String.Empty
                                ' The first tag for a key is named Line Feed. Each later one gets
                                ' GetNextReplayName of the name stored before, and that new name
                                ' is stored in turn.
                                If replayCounters.TryGetValue(injuryTag.PlayId & injuryTag.ClubCode & injuryTag.JerseyNumber & tagRecording.ID, value) Then
                                    mTag.ReplayName = TagsClass.GetNextReplayName(value)
                                    replayCounters.Item(injuryTag.PlayId & injuryTag.ClubCode & injuryTag.JerseyNumber & tagRecording.ID) = mTag.ReplayName
                                Else
                                    mTag.ReplayName = "Line Feed"
                                    replayCounters.Add(injuryTag.PlayId & injuryTag.ClubCode & injuryTag.JerseyNumber & tagRecording.ID, mTag.ReplayName)
                                End If
                            End If

                            iTagID += 1
                        Else
                            If tagHasBeenUsed Then
                                ' When the same service tag already went into an earlier
                                ' recording, a fresh object with the same ID, Name and TimeOfDay
                                ' is made, so no two recordings share one Tag.
                                newtag = New TagsClass.Tag With {.ID = newtag.ID, .Name = newtag.Name, .TimeOfDay = newtag.TimeOfDay}
                            End If
                            newtag.PresentationTimestamp = injuryTag.PresentationTimeStamp
                            newtag.SmpteTimecodeTicks = injuryTag.SmpteTimecode.Ticks
                            ' A frame position can only be worked out against the recording that
                            ' is open. Tags added to other recordings get -1.
                            If mCurrentRecording IsNot Nothing AndAlso mCurrentRecording.ID = tagRecording.ID Then
                                newtag.MarkIn = CalculateFrame(mCurrentRecording, CalroMex.FrameRate, New TimeSpan(newtag.SmpteTimecodeTicks))
                            Else
                                newtag.MarkIn = -1
                            End If
                            newtag.TagBlockGuid = injuryTag.TagBlockGuid
                            newtag.PlayID = injuryTag.PlayId
                            If newtag.PlayID > 0 Then
                                Dim value As String = String.Empty
                                If replayCounters.TryGetValue(injuryTag.PlayId & injuryTag.ClubCode & injuryTag.JerseyNumber & tagRecording.ID, value) Then
                                    newtag.ReplayName = TagsClass.GetNextReplayName(value)
                                    replayCounters.Item(injuryTag.PlayId & injuryTag.ClubCode & injuryTag.JerseyNumber & tagRecording.ID) = newtag.ReplayName
                                Else
                                    newtag.ReplayName = "Line Feed"
                                    replayCounters.Add(injuryTag.PlayId & injuryTag.ClubCode & injuryTag.JerseyNumber & tagRecording.ID, newtag.ReplayName)
                                End If
                            End If
                            tagRecording.Tags.Add(newtag)
                            tagHasBeenUsed = True
                            bTagsUpdated = True
                        End If

                    End If
                Next
                ' Tags that fit no recording of this game are collected and handed to the
                ' recordings form.
                If Not tagHasBeenUsed Then
                    unmatchedTags.Add(newtag)
                End If
                iTagID += 1
            Next

            ' The recordings XML is written only when a tag was added or its PlayID changed.
            If bTagsUpdated Then
                mRecordings.SaveXMLFile()
            End If
            mFrmRecordings.ClearAndAddUnmatchedTags(unmatchedTags)
        Catch ex As Exception
            MsgBox("Error converting injury tags to tag objects." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "SYRITRA Vision DVR")
        End Try
    End Sub

End Class
