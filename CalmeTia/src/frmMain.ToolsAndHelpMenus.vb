' Menu handlers for the main form's search, collaboration, telestration, training video,
' preferences, documentation, play search and tagging items, plus handlers that keep the cloud
' download status current. Telestration and Training Video modes share one tools window held in
' telestrationToolsForm, and gAppState records which mode is active. Presenter mode owns
' presentationForm; while that form is live, the telestration and training handlers leave the
' window title alone so the collaboration title stays. Download events may arrive on another
' thread. They update the shared mediaCenterRequestList first, then marshal every UI change to the
' form's thread.
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports System.IO
Imports System.Net
Imports System.ServiceModel
Imports JalnoTra
Imports CalmeTia.MediaOrganizerService
Imports System.Threading
Imports CloudDownloadService
Imports CalmeTia.UserControls
Imports CalmeTia.Models
Imports SYRITRA.Telestration

Partial Public Class frmMain
    Inherits Form
    Implements ISubscriber

#Region "Member Variables"

#End Region

#Region "Play Searching"
    ''' <summary>
    ''' The quick search dialog is modal. On OK, plays for every target are gathered into one
    ''' collection, which then replaces the current interface through ClearInterfaceAndLoad. Cancel
    ''' skips straight to disposing the dialog.
    ''' </summary>
    Private Sub rmnuQuickSearch_Click(sender As Object, e As EventArgs) Handles rmnuQuickSearch.Click

        ucPlaySelector.ShowCursor()

        Dim quickSearchForm As New frmQuickSearch(gTabletMode, leagues, currentLeague)

        If quickSearchForm.ShowDialog(Me) = DialogResult.OK Then

            Dim foundPlays As PlayCollection
            foundPlays = New PlayCollection
            Try
                For Each targetPlay As Play In quickSearchForm.TargetPlays
                    ' A non-positive PlayId is sent to GetPlays as -1, while a positive id passes
                    ' through unchanged. For example, PlayId 0 and PlayId -5 both query with -1,
                    ' and PlayId 17 queries with 17.
                    If targetPlay.PlayId <= 0 Then
                        foundPlays.AddRange(PlayCollection.GetPlays(targetPlay.League, targetPlay.Gamekey, -1))
                    Else
                        foundPlays.AddRange(PlayCollection.GetPlays(targetPlay.League, targetPlay.Gamekey, targetPlay.PlayId))
                    End If

                Next

            Catch ex As Exception
                ' A failure on any target abandons the whole search, including plays already
                ' gathered for earlier targets. Because Exit Sub skips the cleanup at the end of
                ' the method, the dialog has to be disposed here.
                RadMessageBox.Show("Problem connecting to Gamevideo database." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                quickSearchForm.Dispose()
                Exit Sub
            End Try

            Try

                ' foundPlays is created before the loop, so in practice the count alone decides
                ' between loading the results and showing the no-results message.
                If foundPlays IsNot Nothing AndAlso foundPlays.Count > 0 Then
                    Me.ClearInterfaceAndLoad(foundPlays)
                Else
                    RadMessageBox.Show("No results were found for that search.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)
                End If
            Catch ex As Exception
                RadMessageBox.Show("Error loading search results." & vbCrLf & vbCrLf & "Error Details: " & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            End Try

        End If


        quickSearchForm.Dispose()
        quickSearchForm = Nothing
    End Sub

#End Region

#Region "Presenter/SharePresentation"
    ''' <summary>
    ''' Toggles presenter mode. When entering, IsPresenter is set first, then a presentation window
    ''' is opened whose key events feed the main form's key handlers. Attendee mode is unchecked and
    ''' disabled for the whole session. When leaving, the user must confirm; the window is then
    ''' closed and the attendee menu restored.
    ''' </summary>
    Private Sub rmnuPresenter_Click(sender As Object, e As EventArgs) Handles rmnuPresenter.Click
        If Not presentationMode.IsPresenter Then
            Try
                Me.presentationMode.IsPresenter = True
                Me.Text = gAppName & " (Currently Sharing in Collaboration Mode)"
                presentationForm = New frmPresentation()
                AddHandler presentationForm.exitPresenter, AddressOf ExitPresenter
                AddHandler presentationForm.KeyDown, AddressOf frmMain_KeyDown
                AddHandler presentationForm.KeyUp, AddressOf frmMain_KeyUp
                presentationForm.PresentationMode = presentationMode
                presentationForm.Show(Me)
                rmnuAttendee.IsChecked = False
                rmnuAttendee.Enabled = False
                rmnuRegainControl.Visibility = ElementVisibility.Visible
                ' Regain Control is shown to the presenter but kept disabled; only the attendee
                ' branch hides it again.
                rmnuRegainControl.Enabled = False
                rmnuCollaborationModeSep1.Visibility = ElementVisibility.Visible
                ucStatusBar.Status = "Presenting"
                ucStatusBar.StatusBackColor = Color.Red
            Catch ex As Exception
                ' The catch undoes only the flag and the title. Menu states set before the failure
                ' are kept.
                Me.presentationMode.IsPresenter = False
                Me.Text = gAppName
                RadMessageBox.Show("Error entering Collaboration Mode." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
            End Try
        Else
            Try
                ' Answering No leaves the session running untouched.
                If RadMessageBox.Show("Are you sure you want to exit presenter mode and end the collaboration session?", "Collaboration Mode", MessageBoxButtons.YesNo, RadMessageIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                    Exit Sub
                End If
                Me.presentationMode.IsPresenter = False
                Me.Text = gAppName
                presentationForm.ShutDown = True
                presentationForm.Close()
                presentationForm.Dispose()
                rmnuPresenter.IsChecked = False
                rmnuAttendee.Enabled = True
                rmnuRegainControl.Visibility = ElementVisibility.Collapsed
                rmnuCollaborationModeSep1.Visibility = ElementVisibility.Collapsed
            Catch ex As Exception
                ' The flag goes back to True so the next click again offers to end the session
                ' instead of trying to start a new one.
                Me.presentationMode.IsPresenter = True
                RadMessageBox.Show("Error exiting Collaboration Mode." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Toggles attendee mode. Entering asks for the presenter's address and stores it in
    ''' presenterIPAddress; leaving passes that same stored address to ExitAttendeeMode, so the
    ''' session is ended with the presenter it was opened with. Cancelling the address dialog
    ''' changes nothing.
    ''' </summary>
    Private Sub mnuAttendee_Click(sender As Object, e As EventArgs) Handles rmnuAttendee.Click
        If presentationMode.IsAttendee Then
            Try
                presentationMode.ExitAttendeeMode(presenterIPAddress)
                rmnuTelestration.Enabled = True
                Me.Text = gAppName
                rmnuAttendee.IsChecked = False
                rmnuPresenter.Enabled = True
                rmnuRegainControl.Visibility = ElementVisibility.Collapsed
                rmnuCollaborationModeSep1.Visibility = ElementVisibility.Collapsed
            Catch ex As Exception
                RadMessageBox.Show("Error exiting Attendee Mode." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
            End Try
        Else

            Try

                Dim presentersAddressForm As New frmPresentersAddress

                ucPlaySelector.ShowCursor()


                If presentersAddressForm.ShowDialog(Me) = DialogResult.OK Then
                    presenterIPAddress = presentersAddressForm.IPAddress
                    presentationMode.EnterAttendeeMode(presenterIPAddress)
                    ' The attendee timer is started only after EnterAttendeeMode returns without
                    ' throwing.
                    StartAttendeeTimer()
                End If

                presentersAddressForm.Dispose()

            Catch ex As Exception
                RadMessageBox.Show("Error entering Attendee Mode." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Any regain logic lives in presentationMode; this menu item only forwards the request.
    ''' </summary>
    Private Sub rmnuRegainControl_Click(sender As Object, e As EventArgs) Handles rmnuRegainControl.Click
        presentationMode.RegainControl()
    End Sub

#End Region

#Region "Telestration"
    ''' <summary>
    ''' IsChecked is read as the requested state: checked enters telestration and unchecked leaves
    ''' it. Training Video mode is disabled while telestration is active, because both modes use the
    ''' same tools window field.
    ''' </summary>
    Private Sub rmnuTelestration_Click(sender As Object, e As EventArgs) Handles rmnuTelestration.Click

        ucPlaySelector.CalroMex.OverlayEnabled = rmnuTelestration.IsChecked

        If rmnuTelestration.IsChecked Then
            gAppState = eAppState.Telestration

            rmnuTrainingVideoMode.Enabled = False

            ' The drawing is cleared before the tools open, and cleared again on exit, so marks
            ' never carry from one session to the next.
            ClearTelestration()

            telestrationToolsForm = New frmTelestrationTools
            telestrationToolsForm.mTelestration = Me.telestration
            telestrationToolsForm.mPresentationMode = presentationMode
            AddHandler telestrationToolsForm.KeyDown, AddressOf frmMain_KeyDown
            AddHandler telestrationToolsForm.KeyUp, AddressOf frmMain_KeyUp
            ' The tools window's Clear and Exit events route back to this form. They are removed
            ' on exit using the same AddressOf targets, so the closed form keeps no delegates into
            ' this one.
            AddHandler telestrationToolsForm.ClearTelestration, AddressOf ClearTelestration
            AddHandler telestrationToolsForm.ExitTelestrationMode, AddressOf ExitTelestrationMode
            telestrationToolsForm.Show(Me)
            ' With a presentation window in normal state, the tools sit against its right edge,
            ' top-aligned. With no presentation window, they are centred over the main form. For
            ' example, a main form at (100,50) sized 1200x800 and tools sized 300x400 give X =
            ' 100+600-150 = 550 and Y = 50+400-200 = 250. A minimised or maximised presentation
            ' window leaves the default position.
            If presentationForm IsNot Nothing AndAlso presentationForm.WindowState = FormWindowState.Normal Then
                telestrationToolsForm.Location = New Point(presentationForm.Location.X + presentationForm.Width, presentationForm.Location.Y)
            ElseIf presentationForm Is Nothing Then
                telestrationToolsForm.Location = New Drawing.Point(CInt(Me.Location.X + (Me.Width / 2) - (telestrationToolsForm.Width / 2)), CInt(Me.Location.Y + (Me.Height / 2) - (telestrationToolsForm.Height / 2)))
            End If

            ' The title changes only when there is no live presentation form. A disposed
            ' presentationForm still counts as absent, so the title is updated after a presenter
            ' session has ended.
            If presentationForm Is Nothing Then
                Me.Text = gAppName & " (Currently in Telestration Mode)"
            ElseIf presentationForm.IsDisposed Then
                Me.Text = gAppName & " (Currently in Telestration Mode)"
            End If

        Else
            ' Leaving resets gAppState and re-enables Training Video mode before the tools window
            ' is torn down.
            gAppState = eAppState.Normal
            rmnuTrainingVideoMode.Enabled = True

            telestrationToolsForm.ShutDown = True
            RemoveHandler telestrationToolsForm.KeyDown, AddressOf frmMain_KeyDown
            RemoveHandler telestrationToolsForm.KeyUp, AddressOf frmMain_KeyUp
            RemoveHandler telestrationToolsForm.ClearTelestration, AddressOf ClearTelestration
            RemoveHandler telestrationToolsForm.ExitTelestrationMode, AddressOf ExitTelestrationMode
            telestrationToolsForm.Close()
            telestrationToolsForm.Dispose()

            If presentationForm Is Nothing Then
                Me.Text = gAppName
            ElseIf presentationForm.IsDisposed Then
                Me.Text = gAppName
            End If

            Me.ClearTelestration()

        End If

    End Sub

    ''' <summary>
    ''' Toggles Training Video mode, using gAppState rather than the menu check to pick the branch.
    ''' Entering saves the mute state and the top/bottom sizes, mutes video audio, opens the
    ''' microphone, zeroes the sizes and opens the tools window relabelled for this mode. gAppState
    ''' is set to TrainingVideo only as the last step, so an exception earlier leaves the next click
    ''' still on the entering branch.
    ''' </summary>
    Private Sub rmnuTrainingVideoMode_Click(sender As Object, e As EventArgs) Handles rmnuTrainingVideoMode.Click

        If gAppState <> eAppState.TrainingVideo Then

            Try
                Me.Cursor = Cursors.WaitCursor

                ' The earlier mute state is kept so that exiting turns audio back on only if it
                ' was on before entering.
                priorVolumeMuted = gVideoVolumeMuted

                priorTopSize = ucPlaySelector.CalroMex.TopSize
                priorBottomSize = ucPlaySelector.CalroMex.BottomSize

                If Not gVideoVolumeMuted Then
                    ucPlaySelector.CalroMex.AudioEnabled = False
                    gVideoVolumeMuted = True
                End If

                ' maxAudioValue is the magnitude of the most negative signed sample. For example,
                ' bitsPerSample 16 gives 2^15 = 32768, and 8 gives 128.
                maxAudioValue = CInt(2 ^ (bitsPerSample - 1))

                ' A microphone failure is reported but does not stop the mode from being entered.
                Try
                    StartListenToMicrophone()
                Catch ex As Exception
                    RadMessageBox.Show("Unable to turn microphone on.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                End Try


                rmnuTrainingVideoMode.IsChecked = True
                rmnuTelestration.Enabled = False

                ' While the mode is active the top and bottom sizes are zero and gTopBottomSizeSet
                ' is True. The earlier sizes go to the tools form through mTopSize and
                ' mBottomSize, and are restored on exit.
                ucPlaySelector.CalroMex.TopSize = 0
                ucPlaySelector.CalroMex.BottomSize = 0
                gTopBottomSizeSet = True

                ucPlaySelector.CalroMex.OverlayEnabled = True
                ClearTelestration()

                telestrationToolsForm = New frmTelestrationTools
                telestrationToolsForm.btnExitTelestrationMode.Text = "Exit"
                telestrationToolsForm.mTelestration = Me.telestration
                telestrationToolsForm.Text = "Training Video Mode"
                telestrationToolsForm.mPresentationMode = presentationMode
                telestrationToolsForm.mCalroMex = ucPlaySelector.CalroMex

                telestrationToolsForm.mTopSize = priorTopSize
                telestrationToolsForm.mBottomSize = priorBottomSize

                telestrationToolsForm.chkShowTopBottomText.Enabled = True

                AddHandler telestrationToolsForm.KeyDown, AddressOf frmMain_KeyDown
                AddHandler telestrationToolsForm.KeyUp, AddressOf frmMain_KeyUp
                AddHandler telestrationToolsForm.ClearTelestration, AddressOf ClearTelestration
                ' The tools window's exit event is routed to ExitTrainingVideoMode instead of
                ' ExitTelestrationMode. Its Exit button therefore goes through this handler's
                ' confirmed exit path.
                AddHandler telestrationToolsForm.ExitTelestrationMode, AddressOf ExitTrainingVideoMode

                telestrationToolsForm.Show(Me)

                ' A normal-state presentation window gets the tools docked to its right edge.
                If presentationForm IsNot Nothing AndAlso presentationForm.WindowState = FormWindowState.Normal Then
                    telestrationToolsForm.Location = New Point(presentationForm.Location.X + presentationForm.Width, presentationForm.Location.Y)
                End If

                If presentationForm Is Nothing Then
                    Me.Text = gAppName & " (Currently in Training Video Mode)"
                ElseIf presentationForm.IsDisposed Then
                    Me.Text = gAppName & " (Currently in Training Video Mode)"
                End If

                gAppState = eAppState.TrainingVideo
            Catch ex As Exception
                RadMessageBox.Show("Error entering Training Video Mode." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
            Finally
                Me.Cursor = Cursors.Arrow
            End Try

        Else
            Try
                'We are currently in Training Video Mode... Confirm before exiting
                Me.Cursor = Cursors.WaitCursor
                ' Answering No leaves the mode fully active; the Finally still resets the cursor.
                If RadMessageBox.Show("Are you sure you want to exit Training Video Mode?", gAppName, MessageBoxButtons.YesNo, RadMessageIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then

                    StopListenToMicrophone()

                    rmnuTrainingVideoMode.IsChecked = False
                    rmnuTelestration.Enabled = True

                    ucPlaySelector.CalroMex.TopSize = priorTopSize
                    ucPlaySelector.CalroMex.BottomSize = priorBottomSize
                    gTopBottomSizeSet = False

                    ' Audio is re-enabled, and the volume re-applied from gVideoVolume, only if it
                    ' was unmuted when the mode was entered.
                    If Not priorVolumeMuted Then
                        ucPlaySelector.CalroMex.AudioEnabled = True
                        ucPlaySelector.CalroMex.Volume = CInt(gVideoVolume)
                        gVideoVolumeMuted = False
                    End If

                    ucPlaySelector.CalroMex.OverlayEnabled = False

                    telestrationToolsForm.ShutDown = True
                    RemoveHandler telestrationToolsForm.KeyDown, AddressOf frmMain_KeyDown
                    RemoveHandler telestrationToolsForm.KeyUp, AddressOf frmMain_KeyUp
                    RemoveHandler telestrationToolsForm.ClearTelestration, AddressOf ClearTelestration
                    ' RemoveHandler must name ExitTrainingVideoMode to match the AddHandler made
                    ' on entry; a different target would leave the delegate attached.
                    RemoveHandler telestrationToolsForm.ExitTelestrationMode, AddressOf ExitTrainingVideoMode

                    telestrationToolsForm.Close()
                    telestrationToolsForm.Dispose()

                    If presentationForm Is Nothing Then
                        Me.Text = gAppName
                    ElseIf presentationForm.IsDisposed Then
                        Me.Text = gAppName
                    End If

                    Me.ClearTelestration()

                    gAppState = eAppState.Normal

                End If
            Catch ex As Exception
                RadMessageBox.Show("Error exiting Training Video Mode." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
            Finally
                Me.Cursor = Cursors.Arrow
            End Try

        End If

    End Sub


    ''' <summary>
    ''' Reuses the menu toggle. Since gAppState is TrainingVideo whenever the tools window raises
    ''' its exit event, PerformClick takes the exit branch, including the confirmation prompt.
    ''' </summary>
    Private Sub ExitTrainingVideoMode()
        rmnuTrainingVideoMode.PerformClick()
    End Sub


    ''' <summary>
    ''' Shows the preferences dialog modally and, on OK, re-applies every setting that depends on
    ''' the globals it may have changed. These are cloud connection and playlists, camera angle
    ''' availability, the cloud download service and its labels, league data when video paths
    ''' changed, the cloud API URLs and the cleanup thread. The dialog is disposed on both the
    ''' success path and the error path.
    ''' </summary>
    Private Sub rmnuPreferences_Click(sender As Object, e As EventArgs) Handles rmnuPreferences.Click
        Dim preferencesForm As frmPreferences = Nothing
        Try
            preferencesForm = New frmPreferences

            ' DoEvents lets pending paint messages run before the video is stilled and the modal
            ' dialog opens, and again after it closes.
            System.Windows.Forms.Application.DoEvents()
            ucPlaySelector.ShowCursor()
            ucPlaySelector.VideoStill()

            preferencesForm.ShowDialog()
            System.Windows.Forms.Application.DoEvents()

            If preferencesForm.DialogResult = Windows.Forms.DialogResult.OK Then

                If Not gCloudEnabled Then

                    ' With cloud disabled, the connection is ended and the cloud parts of an open
                    ' playlists window are turned off.
                    EndCloudConnection()

                    If playListsForm IsNot Nothing Then playListsForm.DisableCloudPlaylistsUI()
                Else


                    ' Cloud playlists are re-initialised only when no client exists yet and the
                    ' dialog marked the cloud settings as changed through bCloudDirty.
                    If client Is Nothing And preferencesForm.bCloudDirty Then
                        If playListsForm IsNot Nothing Then playListsForm.InitCloudPlaylists(True)
                    End If


                End If

                ucPlaySelector.UpdateCameraAngleAvailabilities()

                If gCloudVideoEnabled Then
                    CloudDownloadServiceAPI.StartService()
                Else
                    CloudDownloadServiceAPI.KillService()
                End If
                SetCloudVideoLabels()

                ' When video paths changed, leagues are reloaded and subscribers are told through
                ' notifier with a VideoPathsRefresh message.
                If gVideoPathDirty Then

                    Call LoadLeagues()

                    notifier.Notify(Me, MessageType.VideoPathsRefresh)

                End If

                ' Both API URLs are copied from the globals on every OK, whether or not they were
                ' edited.
                CalmeTiaAnywhere.API.ServiceURL = gCloudDataAPIServiceURL
                CalmeTiaAnywhere.API.SeasonUrl = gCloudDataAPISeasonURL

                'If the video download path is C:\Media then start the cleanup thread
                If gCloudVideoDownloadPath = "C:\Media" Then
                    ' The path test is an exact, case-sensitive string match, so "c:\media" or
                    ' "C:\Media\" take the KillCleanupThread branch.
                    CloudDownloadServiceAPI.StartCleanupThread()
                Else
                    CloudDownloadServiceAPI.KillCleanupThread()
                End If
            End If

            preferencesForm.Dispose()

        Catch ex As Exception
            ' Failures here are logged and reported to the user.
            logger.Error(ex)
            RadMessageBox.Show("Error applying preferences." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            If preferencesForm IsNot Nothing Then preferencesForm.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Opens the user guide PDF from the Documentation folder under the startup path with the
    ''' shell's default handler. A missing file gets its own message, and any error from
    ''' Process.Start is reported with the reader notice.
    ''' </summary>
    Private Sub rmnuUserGuide_Click(sender As Object, e As EventArgs) Handles rmnuUserGuide.Click
        Dim userGuide As String = ""

        Try

            Me.Cursor = Cursors.WaitCursor
            userGuide = System.IO.Path.Combine(Application.StartupPath, "Documentation\User Guide.pdf")

            If Not File.Exists(userGuide) Then
                RadMessageBox.Show("User Guide PDF file '" & userGuide & "' was not found.", "User Guide not Found", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
            Else
                System.Diagnostics.Process.Start(userGuide)
            End If

        Catch ex As Exception
            RadMessageBox.Show("Error opening User Guide PDF file '" & userGuide & "'. Adobe Acrobat Reader is required to view the User Guide.", "Error Opening User Guide", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as the user guide, for the technical guide PDF.
    ''' </summary>
    Private Sub rmnuTechnicalGuide_Click(sender As Object, e As EventArgs) Handles rmnuTechnicalGuide.Click
        Dim userGuide As String = ""

        Try

            Me.Cursor = Cursors.WaitCursor
            userGuide = System.IO.Path.Combine(Application.StartupPath, "Documentation\Technical Guide.pdf")

            If Not File.Exists(userGuide) Then
                RadMessageBox.Show("Technical Guide PDF file '" & userGuide & "' was not found.", "Technical Guide not Found", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
            Else
                System.Diagnostics.Process.Start(userGuide)
            End If

        Catch ex As Exception
            RadMessageBox.Show("Error opening Technical Guide PDF file '" & userGuide & "'. Adobe Acrobat Reader is required to view the Technical Guide.", "Error Opening Technical Guide", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Opens the first file matching ReleaseNotes*.pdf in the Documentation folder.
    ''' Directory.GetFiles does not guarantee an order, so when several files match, whichever comes
    ''' back first is opened. With no match, the not-found branch is taken.
    ''' </summary>
    Private Sub rmnuLatestReleaseNotes_Click(sender As Object, e As EventArgs) Handles rmnuLatestReleaseNotes.Click

        Dim releaseNotes As String = ""

        Try
            Me.Cursor = Cursors.WaitCursor

            ' A missing Documentation folder makes GetFiles throw, which ends up in the Catch
            ' message.
            Dim releaseNotesFiles() As String = Directory.GetFiles(Path.Combine(Application.StartupPath, "Documentation"), "ReleaseNotes*.pdf")

            If releaseNotesFiles.Length > 0 Then
                releaseNotes = releaseNotesFiles(0)
            End If

            If Not File.Exists(releaseNotes) Then
                RadMessageBox.Show("Release Notes PDF file '" & releaseNotes & "' was not found.", "Release Notes not Found", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
            Else
                System.Diagnostics.Process.Start(releaseNotes)
            End If

        Catch ex As Exception
            RadMessageBox.Show("Error opening Release Notes PDF file '" & releaseNotes & "'. Adobe Acrobat Reader is required to view the Release Notes.", "Error Opening Release Notes", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' The About dialog is modal to this form and is disposed as soon as it closes.
    ''' </summary>
    Private Sub rmnuAbout_Click(sender As Object, e As EventArgs) Handles rmnuAbout.Click
        Dim aboutForm As New About
        ucPlaySelector.ShowCursor()
        aboutForm.ShowDialog(Me)
        aboutForm.Dispose()

    End Sub
#End Region

#Region "Play Search"

    ''' <summary>
    ''' The play search window is modeless and reused. A new one is created only when none exists or
    ''' the old one was disposed, and it receives the shared mediaCenterRequestList and notifier. A
    ''' visible window is brought forward instead of being shown a second time.
    ''' </summary>
    Private Sub rmnuPlaySearch_Click(sender As Object, e As EventArgs) Handles rmnuPlaySearch.Click

        If playSearchForm Is Nothing OrElse playSearchForm.IsDisposed Then
            playSearchForm = New frmPlaySearch(mediaCenterRequestList, notifier)
        End If

        If playSearchForm.Visible Then
            playSearchForm.Activate()
        Else
            playSearchForm.Show(Me)
        End If

    End Sub

#End Region

#Region "Tagging Shortcuts"
    ''' <summary>
    ''' Opens the tagging shortcuts dialog for the playlist named by gLastLoadedPlaylist. The
    ''' playlist manager is created on first use; if that fails, the handler stops before the dialog
    ''' is shown.
    ''' </summary>
    Private Sub rmnuTaggingShortcuts_Click(sender As Object, e As EventArgs) Handles rmnuTaggingShortcuts.Click
        Dim taggingForm As New frmTaggingShortcuts

        Dim mpl As MediaPlayList


        If gMPLManager Is Nothing Then
            Try
                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()
                InitializePlaylistManager()

            Catch ex As Exception
                RadMessageBox.Show("Error initializing Playlist Manager." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Exit Sub
            Finally
                Me.Cursor = Cursors.Arrow
            End Try
        End If

        ucPlaySelector.ShowCursor()
        ucPlaySelector.VideoStill()

        ' The playlist is looked up after the manager exists, and its name and object are passed
        ' to Init before the modal dialog is shown.
        mpl = gMPLManager.GetMediaPlaylist(gLastLoadedPlaylist)


        taggingForm.Init(mpl.Name, mpl, Nothing)

        taggingForm.ShowDialog()
        taggingForm.Dispose()

    End Sub

    ''' <summary>
    ''' Builds the tree depth first. Each child playlist becomes a node with its name as Text, the
    ''' playlist in Tag and its description as tooltip, and the method recurses into children that
    ''' have their own children. For example, A holding B (which holds C) and D adds B, then C under
    ''' B, then D.
    ''' </summary>
    Private Sub AddChildPlaylists(parentNode As RadTreeNode, mplPlaylist As MediaPlayList)
        Dim tmpNode As RadTreeNode
        For Each mpl As MediaPlayList In mplPlaylist.MediaItems
            tmpNode = New RadTreeNode
            tmpNode.Text = mpl.Name
            tmpNode.Tag = mpl
            tmpNode.ToolTipText = mpl.Description
            parentNode.Nodes.Add(tmpNode)
            If mpl.HasChildren Then
                AddChildPlaylists(tmpNode, mpl)
            End If
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Handles changes to the cloud download list, which may be raised off the UI thread. New
    ''' requests are recorded and hooked for progress. The status panel is refreshed, and then,
    ''' depending on e.RemainingDownloads, either the active icon and outstanding count are shown or
    ''' the icon is hidden and the final status chosen.
    ''' </summary>
    Private Sub CloudDownloadServiceAPI_ItemDownloadListChanged(sender As Object, e As CloudDownloadEventArgs)

        Dim totalDownloads As Integer = e.RemainingDownloads

        ' A request not seen before joins the media-center list, its progress going to Item_ProgressUpdated.
        If e.Request IsNot Nothing AndAlso Not mediaCenterRequestList.Contains(e.Request) Then
            ' Contains guards against adding the same request twice and against subscribing
            ' Item_ProgressUpdated twice. This runs on the calling thread, before any Invoke.
            mediaCenterRequestList.Add(e.Request)
            AddHandler e.Request.ProgressUpdated, AddressOf Item_ProgressUpdated
        End If


        If Me.InvokeRequired Then
            Me.Invoke(Sub()
                          ucPlaySelector.ShowCloudDownloadStatus()
                      End Sub)
        Else
            ucPlaySelector.ShowCloudDownloadStatus()
        End If

        If totalDownloads > 0 Then


            If Me.InvokeRequired Then
                Me.Invoke(Sub()
                              ucPlaySelector.RefreshPlayList()
                              ucStatusBar.MediaCenterActiveIconVisible = True
                              ' total counts requests in the shared list that are below 100
                              ' percent and not cancelled, while the progress maximum comes from
                              ' e.RemainingDownloads. For example, three requests at 100,
                              ' cancelled and 40 give "Files to Download: 1". When total is 0, the
                              ' message and maximum keep their previous values.
                              Dim total As Integer = (From x In mediaCenterRequestList Where x.LastProgress < 100 AndAlso Not x.IsCancelled).Count
                              If total > 0 Then
                                  ucPlaySelector.SetCloudDownloadStatusMessage("Files to Download: " & total)
                                  ucPlaySelector.SetMaxProgress(totalDownloads)
                              End If
                          End Sub)
            Else
                ucPlaySelector.RefreshPlayList()
                ucStatusBar.MediaCenterActiveIconVisible = True
                Dim total As Integer = (From x In mediaCenterRequestList Where x.LastProgress < 100 AndAlso Not x.IsCancelled).Count
                If total > 0 Then
                    ucPlaySelector.SetCloudDownloadStatusMessage("Files to Download: " & total)
                    ucPlaySelector.SetMaxProgress(totalDownloads)
                End If
            End If



        Else
            ' With nothing remaining, the icon is hidden and the cursor reset. The status shows
            ' Cloud Content Not Found if no media is current, and is hidden otherwise.
            If Me.InvokeRequired Then
                Me.Invoke(Sub()
                              ucPlaySelector.RefreshPlayList()
                              ucStatusBar.MediaCenterActiveIconVisible = False
                              Me.Cursor = Cursors.Arrow

                              If ucPlaySelector.MediaPlayer.CurrentMedia = "" Then
                                  ucPlaySelector.ShowCloudDownloadStatus("Cloud Content Not Found")
                              Else
                                  ucPlaySelector.HideCloudDownloadStatus()
                              End If
                          End Sub)
            Else
                ucPlaySelector.RefreshPlayList()
                ucStatusBar.MediaCenterActiveIconVisible = False
                Me.Cursor = Cursors.Arrow
                If ucPlaySelector.MediaPlayer.CurrentMedia = "" Then
                    ucPlaySelector.ShowCloudDownloadStatus("Cloud Content Not Found")
                Else
                    ucPlaySelector.HideCloudDownloadStatus()
                End If
            End If


        End If


    End Sub

    ''' <summary>
    ''' Raised by selectGameForm; the current media is cleared before its message appears.
    ''' </summary>
    Private Sub ShowCloudDownloadStatusEventHandler(sender As Object, message As String) Handles selectGameForm.ShowCloudDownloadStatus
        ucPlaySelector.CalroMex.ClearMedia()
        ucPlaySelector.ShowCloudDownloadStatus(message)
    End Sub

    Private Sub HideCloudDownloadStatusEventHandler(sender As Object, e As EventArgs) Handles selectGameForm.HideCloudDownloadStatus
        ucPlaySelector.HideCloudDownloadStatus()
    End Sub

End Class
