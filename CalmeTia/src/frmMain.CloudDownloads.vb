' Handles the main form's cloud-download progress, the OKTA login browser window, WCF client
' shutdown, video-path monitoring, Windows messages, and teardown of presenter and telestration
' modes. Work that may start off the UI thread is sent back to it through Invoke, InvokeFormAction
' or a delegate that re-calls the same method. Video-path state is shared through
' gArrVideoBasePath and the gVideoPathStatusDirty flag. A timer-driven background thread,
' device-change messages and the user's answers in WndProc all change that state. LoadLeagues then
' reads it to build the league list for the select-game form.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.ServiceModel
Imports System.Threading
Imports CloudDownloadService
Imports JalnoTra
Imports CalmeTia.Models
Imports Telerik.WinControls

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
	Implements ISubscriber

#Region "Cloud Download Updates"

	''' <summary>
	''' The sender must be an S3Request, since it is converted implicitly; anything else throws
	''' InvalidCastException. Only XML source requests lead to further work here. The branches
	''' compare exact runtime types, so a subclass of either request type matches neither branch.
	''' </summary>
	Private Sub Item_ProgressUpdated(sender As Object, e As EventArgs)

		Dim UpdatedRequest As S3Request

		Models.SYRITRALogging.Debug("Item_ProgressUpdated: event fired")

		UpdatedRequest = sender

		Models.SYRITRALogging.Debug($"Item_ProgressUpdated: target request type is {UpdatedRequest.SourceLinkRequest.GetType().Name}")
		Models.SYRITRALogging.Debug($"Item_ProgressUpdated: target request = {UpdatedRequest.FileName} {UpdatedRequest.DownloadLocation}")
		Models.SYRITRALogging.Debug($"Item_ProgressUpdated: target request IsCancelled = {UpdatedRequest.IsCancelled}, IsDownloaded = {UpdatedRequest.IsDownloaded}")

		If UpdatedRequest.SourceLinkRequest.GetType() Is GetType(CloudDownloadService.XmlLinkRequest) Then

			Dim iProgress As Integer

			' While timerXMLDownloadedDownloadGame is running, XML events are ignored entirely.
			If Not timerXMLDownloadedDownloadGame.Enabled Then

				Dim oSourceLinkRequest As CloudDownloadService.XmlLinkRequest
				oSourceLinkRequest = UpdatedRequest.SourceLinkRequest

				' For any other EventArgs type, iProgress stays at its default of 0.
				If TypeOf e Is NFLDownloadFileAsync.FileDownloadProgressChangedEventArgs Then

					iProgress = CType(e, NFLDownloadFileAsync.FileDownloadProgressChangedEventArgs).ProgressPercentage

				ElseIf TypeOf e Is NFLDownloadFileAsync.FileDownloadCompletedEventArgs Then

					Dim ErrorMsg As String = CType(e, NFLDownloadFileAsync.FileDownloadCompletedEventArgs).ErrorMessage

					iProgress = 100

				End If

				' A progress event never gets past this check, even at 100 percent; only the
				' completed event does, whether or not it carries an error message. For example, a
				' progress event at 100 followed by a completed event triggers one call, on the
				' completed event.
				If iProgress >= 100 And TypeOf e Is NFLDownloadFileAsync.FileDownloadCompletedEventArgs Then

					' The download-game menu handler is re-entered on the form's thread with null
					' sender and args, and the method then returns.
					Me.InvokeFormAction(
					Sub()

						mnuDownloadGame_Click(Nothing, Nothing)

					End Sub)

					Return

				End If

			End If

		ElseIf UpdatedRequest.SourceLinkRequest.GetType() Is GetType(CloudDownloadService.MediaLinkRequest) Then

			Models.SYRITRALogging.Debug($"Item_ProgressUpdated: updating cloud download status control")

			Me.InvokeFormAction(
			Sub()

			End Sub)

		End If

	End Sub

	''' <summary>
	''' A completed event with a non-null ErrorMessage counts as a failure. The active count
	''' includes every request that is not cancelled and is either below 100 percent or not yet
	''' marked downloaded, excluding .xml files. For example, a request at LastProgress 100 with
	''' IsDownloaded False still counts.
	''' </summary>
	Private Sub UpdateUIAfterCloudDownload(targetRequest As S3Request, sourceLinkRequest As MediaLinkRequest, sender As Object, e As EventArgs)

		Dim bDownloadFailed As Boolean = False

		If TypeOf e Is NFLDownloadFileAsync.FileDownloadProgressChangedEventArgs Then
			Dim iProgress As Integer
			iProgress = CType(e, NFLDownloadFileAsync.FileDownloadProgressChangedEventArgs).ProgressPercentage
		ElseIf TypeOf e Is NFLDownloadFileAsync.FileDownloadCompletedEventArgs Then
			Dim ErrorMsg As String = CType(e, NFLDownloadFileAsync.FileDownloadCompletedEventArgs).ErrorMessage
			If ErrorMsg IsNot Nothing Then bDownloadFailed = True
		End If

		' Path.GetExtension keeps the file's casing and the comparison is ordinal, so a ".XML"
		' file would be counted.
		Dim mediaCenterActiveCount As Integer = (From x As S3Request In mediaCenterRequestList Where Not x.IsCancelled AndAlso (x.LastProgress < 100 Or Not x.IsDownloaded) AndAlso Path.GetExtension(x.FileName) <> ".xml").Count

		' Either a finished item or a failed one opens the media center popup.
		If targetRequest.IsDownloaded Or bDownloadFailed Then
			' This item just finished downloading
			Me.InvokeFormAction(
			Sub()
				ShowMediaCenterPopup()
			End Sub)
		End If

		' This count is taken again from a ToList copy after the popup has been queued, and it is
		' the value shown in the status bar.
		mediaCenterActiveCount = (From x As S3Request In mediaCenterRequestList.ToList Where Not x.IsCancelled AndAlso (x.LastProgress < 100 Or Not x.IsDownloaded) AndAlso Path.GetExtension(x.FileName) <> ".xml").Count

		' The status bar is only touched when a play is selected; -1 means no selection.
		If ucPlaySelector.ucPlayList.SelectedPlayIndex <> -1 Then

			Dim oPlay As Play

			oPlay = ucPlaySelector.ucPlayList.SelectedPlays(0)

			' Me.Invoke blocks until the UI thread has run the lambda. A downloaded item updates
			' the count text; otherwise the active icon is shown.
			If targetRequest.IsDownloaded Then

				Me.Invoke(
				Sub()
					ucStatusBar.MediaCenterActiveCount = mediaCenterActiveCount.ToString
				End Sub)

			Else

				Me.Invoke(
				Sub()
					ucStatusBar.MediaCenterActiveIconVisible = True
				End Sub)

			End If

		End If

	End Sub

#End Region

#Region "OKTA Browser"

	''' <summary>
	''' The field is declared WithEvents so the FormClosing handler below stays wired each time
	''' LoginToOKTA replaces the instance.
	''' </summary>
	Private WithEvents ofrmWebBrowser As frmWebBrowser

	''' <summary>
	''' This also runs when CloseOKTAWindow closes the window, because Close raises FormClosing.
	''' </summary>
	Private Sub ofrmWebBrowser_FormClosing(sender As Object, e As FormClosingEventArgs) Handles ofrmWebBrowser.FormClosing

		Cursor = Cursors.Arrow

		' Set flag so CloudDownloadServiceAPI knows not to display a message dialog
		CloudDownloadServiceAPI.UserClosedOKTAWindow()

	End Sub

	''' <summary>
	''' Called from another thread, the method re-invokes itself on the UI thread through
	''' DelegateLoginToOKTA. On the UI thread it opens a 700x800 browser owned by this form and
	''' pointed at the given URL.
	''' </summary>
	Private Sub LoginToOKTA(sender As Object, sOKTAURL As String)

		If Me.InvokeRequired Then

			Dim d As New DelegateLoginToOKTA(AddressOf LoginToOKTA)
			Me.Invoke(d, New Object() {sender, sOKTAURL})

		Else

			ofrmWebBrowser = New frmWebBrowser

			ofrmWebBrowser.Width = 700
			ofrmWebBrowser.Height = 800
			ofrmWebBrowser.WebBrowser1.Url = New Uri(sOKTAURL)

			ofrmWebBrowser.Show(Me)

			' Centres over the main form. For a 1400x800 main form at the origin the window goes to
			' (350, 0).
			ofrmWebBrowser.Location = New System.Drawing.Point(CInt(Me.Left + Me.Width / 2 - ofrmWebBrowser.Width / 2), CInt(Me.Top + Me.Height / 2 - ofrmWebBrowser.Height / 2))
			' TopMost keeps the login window above the main form and other windows.
			ofrmWebBrowser.TopMost = True

		End If


	End Sub

	''' <summary>
	''' Uses the same pattern as LoginToOKTA: off the UI thread it re-invokes itself, and on it the
	''' window is closed and then disposed.
	''' </summary>
	Private Sub CloseOKTAWindow(sender As Object, e As EventArgs)

		If Me.InvokeRequired Then

			Dim d As New DelegateCloseOKTAWindow(AddressOf CloseOKTAWindow)
			Me.Invoke(d, New Object() {sender, e})

		Else

			If ofrmWebBrowser IsNot Nothing Then
				ofrmWebBrowser.Close()
				ofrmWebBrowser.Dispose()
			End If

		End If

	End Sub

#End Region

#Region "Cloud"

	''' <summary>
	''' Does nothing unless client implements IClientChannel. Close is tried only when the channel
	''' is not Faulted. Any exception thrown by Close falls back to Abort, which is the usual WCF
	''' shutdown pattern. Both the local client and the factory's client are then released.
	''' </summary>
	Private Sub EndCloudConnection()

		Dim channel = TryCast(client, IClientChannel)

		If channel IsNot Nothing Then

			Try

				If channel.State <> CommunicationState.Faulted Then
					channel.Close()
				End If

			Catch ex As Exception

				channel.Abort()

			End Try

			client = Nothing

			MediaOrganizerServiceClientFactory.CloseClient()

		End If

	End Sub

#End Region

#Region "Video Paths"

	''' <summary>
	''' A new check thread starts only when the previous one has finished, so ticks never run
	''' overlapping scans. Background threads do not keep the process alive at exit. Exceptions are
	''' swallowed.
	''' </summary>
	Public Sub timerCheckVideoPaths_Tick(sender As Object, e As EventArgs) Handles timerCheckVideoPaths.Tick

		Try

			If Not checkVideoPathsThread.IsAlive Then

				checkVideoPathsThread = New Thread(AddressOf CheckVideoPathsAsync)
				checkVideoPathsThread.IsBackground = True
				checkVideoPathsThread.Start()

			End If

		Catch ex As Exception

		End Try

	End Sub

	''' <summary>
	''' Each enabled path is probed by listing its subdirectories. Success moves Offline to
	''' Connected; an IOException, which includes DirectoryNotFoundException, moves Connected to
	''' Offline. Each transition sets gVideoPathStatusDirty. Other exceptions, such as access
	''' denied, leave the state unchanged.
	''' </summary>
	Private Sub CheckVideoPathsAsync()

		Try

			For Each vp As VideoPath In gArrVideoBasePath

				Try

					'-----------------------------------------------------------
					' Skip disabled paths
					'-----------------------------------------------------------
					If vp.State = VideoPathState.Disabled Then Continue For

					'-----------------------------------------------------------
					' Check if the path is accessible
					'-----------------------------------------------------------
					Dim oDir As DirectoryInfo
					oDir = New DirectoryInfo(vp.Path)
					' The array is discarded; the call only serves to raise an exception when the
					' path is unreachable.
					Dim oArr As Array = oDir.GetDirectories

					'-----------------------------------------------------------
					' If the path was previously offline, update the state and
					' refresh the UI
					'-----------------------------------------------------------
					If vp.State = VideoPathState.Offline Then
						vp.State = VideoPathState.Connected
						gVideoPathStatusDirty = True
					End If

				Catch ioex As IOException

					If vp.State = VideoPathState.Connected Then
						vp.State = VideoPathState.Offline
						gVideoPathStatusDirty = True
					End If

				Catch ex As Exception

				End Try

			Next

		Catch ex As Exception

		End Try

	End Sub

#End Region

#Region "Volume Mixer"

	''' <summary>
	''' Toggles the mixer panel. On opening, the panel is positioned and its mute image and slider
	''' are synced from gVideoVolumeMuted and gVideoVolume.
	''' </summary>
	Private Sub ucStatusBar_VolumeButtonHandler(sender As Object, e As EventArgs) Handles ucStatusBar.VolumeButtonClicked

		If rpnlVolumeMixer.Visible Then

			rpnlVolumeMixer.Visible = False

		Else

			SetVolumeMixerLocation()

			If gVideoVolumeMuted Then
				rbtnMute.Image = volumeMutedImage
			Else
				rbtnMute.Image = volumeUnmutedImage
			End If

			rtbVolume.Value = CSng(gVideoVolume)

			rpnlVolumeMixer.Visible = True
			rpnlVolumeMixer.Focus()

		End If

	End Sub

#End Region

#Region "Cloud Download Handlers"

	Private Sub ucStatusBar_StopCloudDownloadHandler(sender As Object, e As EventArgs) Handles ucStatusBar.StopCloudDownload

		' Because And does not short-circuit, DownloadQueueCount is called even when cloud video
		' is disabled. Downloads are cancelled before the queues are cleared.
		If gCloudVideoEnabled And CloudDownloadServiceAPI.DownloadQueueCount() > 0 Then

			CloudDownloadServiceAPI.CancelAllDownloads(-1)
			CloudDownloadServiceAPI.ClearDownloadQueues()

		End If

	End Sub

#End Region

#Region "Startup"

	Protected Overrides Sub WndProc(ByRef m As Message)

		' The base handler runs first, so its default hit-test result is overridden only inside
		' the custom resize zones.
		MyBase.WndProc(m)

		If (m.Msg = WM_NCHITTEST) Then

			' The screen cursor position is converted to client coordinates to match the resize
			' rectangles.
			Dim mouse As Point = PointToClient(Cursor.Position)

			' Corners are tested before edges, so a point lying in both ResizeTop and
			' ResizeTopLeft returns HTTOPLEFT.
			If ResizeTopLeft.Contains(mouse) Then
				m.Result = New IntPtr(HTTOPLEFT)
			ElseIf ResizeTopRight.Contains(mouse) Then
				m.Result = New IntPtr(HTTOPRIGHT)
			ElseIf ResizeBottomLeft.Contains(mouse) Then
				m.Result = New IntPtr(HTBOTTOMLEFT)
			ElseIf ResizeBottomRight.Contains(mouse) Then
				m.Result = New IntPtr(HTBOTTOMRIGHT)
			ElseIf ResizeTop.Contains(mouse) Then
				m.Result = New IntPtr(HTTOP)
			ElseIf ResizeLeft.Contains(mouse) Then
				m.Result = New IntPtr(HTLEFT)
			ElseIf ResizeRight.Contains(mouse) Then
				m.Result = New IntPtr(HTRIGHT)
			ElseIf ResizeBottom.Contains(mouse) Then
				m.Result = New IntPtr(HTBOTTOM)
			End If

		End If

		Try

			' For WM_COPYDATA, cbData bytes at lpData are read as an ANSI string. A result of 1
			' tells the sending process the message was handled.
			If m.Msg = WM_COPYDATA Then
				Dim cr As CopyData = CType(m.GetLParam(GetType(CopyData)), CopyData)
				Dim strData As String = Marshal.PtrToStringAnsi(cr.lpData, cr.cbData)
				LoadPlaysMessageReceived(strData)
				m.Result = New IntPtr(1)
			ElseIf m.Msg = WM_DEVICECHANGE Then
				If CInt(m.WParam) = DBT_DEVICEARRIVAL Then

					Dim hdr As DEV_BROADCAST_HDR
					' The common header is read first to check the device type before the same
					' pointer is reinterpreted as a volume structure.
					hdr = CType(Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_HDR)), DEV_BROADCAST_HDR)
					If hdr.dbch_devicetype = DBT_DEVTYP_VOLUME Then
						Dim vol As DEV_BROADCAST_VOLUME
						vol = CType(Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_VOLUME)), DEV_BROADCAST_VOLUME)
						Dim sDrivePath As String = GetDriveLetterFromMask(vol.dbcv_unitmask) & ":\"

						'Check if plugged in drive has their Vision DVR recordings path
						If Directory.Exists(Path.Combine(sDrivePath, "DCIM")) Then

							If System.IO.File.Exists(Path.Combine(sDrivePath, "DCIM\Recordings.xml")) Then

								ucPlaySelector.ShowCursor()

								Dim rmsg As DialogResult
								rmsg = Telerik.WinControls.RadMessageBox.Show(Me, "Vision DVR drive detected, do you want to open Vision DVR recordings?", "Drive Detected",
															MessageBoxButtons.YesNo, RadMessageIcon.Question)

								If rmsg = DialogResult.Yes Then
									'open recordings xml file
									loadRecordingsPathOnStartup = Path.Combine(sDrivePath, "DCIM\Recordings.xml")
									rmnuOpenVisionDvrRecording.PerformClick()
								End If

							End If

						Else

							'look for their Media path
							If Directory.Exists(Path.Combine(sDrivePath, "Media")) Then

								Dim bPathExists As Boolean = False

								For Each p As VideoPath In gArrVideoBasePath

									' Matching is case-insensitive and accepts the path with or
									' without a trailing backslash. For drive E, either "E:\Media"
									' or "E:\Media\" matches.
									If UCase(p.Path) = UCase(Path.Combine(sDrivePath, "Media")) Or UCase(p.Path) = UCase(Path.Combine(sDrivePath, "Media\")) Then

										bPathExists = True

										' A known path is switched to Connected without asking,
										' but the dirty flag is set only if the user answers Yes.
										If p.State = VideoPathState.Offline Then
											p.State = VideoPathState.Connected
										End If

										ucPlaySelector.ShowCursor()

										Dim rmsg1 As DialogResult
										rmsg1 = Telerik.WinControls.RadMessageBox.Show(Me, "Media drive plugged in. Do you want to refresh the 'Week' tab?", "Drive Detected",
															MessageBoxButtons.YesNo, RadMessageIcon.Question)

										If rmsg1 = DialogResult.Yes Then

											gVideoPathStatusDirty = True
											If selectGameForm IsNot Nothing Then selectGameForm.RefreshUIVideoPathDirty()

										End If

										Exit For

									End If

								Next

								' A drive whose Media folder isn't listed is offered as a new
								' Connected path, which is saved right away.
								If Not bPathExists Then

									ucPlaySelector.ShowCursor()

									Dim rmsg1 As DialogResult
									rmsg1 = Telerik.WinControls.RadMessageBox.Show(Me, "New media drive plugged in. Do you want to add the '" & Path.Combine(sDrivePath, "Media") & "' path to your video paths?", "Drive Detected",
															MessageBoxButtons.YesNo, RadMessageIcon.Question)

									If rmsg1 = DialogResult.Yes Then

										Dim newVideoPath As New VideoPath(Path.Combine(sDrivePath, "Media"), VideoPathState.Connected)
										gArrVideoBasePath.Add(newVideoPath)
										gVideoPathStatusDirty = True

										SaveVideoPaths()

										If selectGameForm IsNot Nothing Then
											selectGameForm.RefreshUIVideoPathDirty()
										End If

									End If

								End If

							End If

						End If

					End If

				ElseIf CInt(m.WParam) = DBT_DEVICEREMOVECOMPLETE Or
						CInt(m.WParam) = DBT_DEVICEREMOVEPENDING Then

					' Removal-complete and removal-pending messages are handled the same way.
					Dim hdr As DEV_BROADCAST_HDR
					hdr = CType(Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_HDR)), DEV_BROADCAST_HDR)
					If hdr.dbch_devicetype = DBT_DEVTYP_VOLUME Then

						Dim vol As DEV_BROADCAST_VOLUME
						vol = CType(Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_VOLUME)), DEV_BROADCAST_VOLUME)
						Dim sDrivePath As String = GetDriveLetterFromMask(vol.dbcv_unitmask) & ":\"

						' Contains is a case-sensitive substring test against the drive root, for
						' example "E:\". On a match the method returns early, so the path states
						' below are not updated.
						If ucPlaySelector.CalroMex.CurrentMedia.Contains(sDrivePath) Then

							RadMessageBox.Show(Me, "Drive " & sDrivePath & " was unplugged while in use. CalmeTia may need to be restarted.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)

							' BVS-4054: Halt the play if the media drive is pulled while playing.
							If ucPlaySelector.CalroMex.FullScreen Then
								ucPlaySelector.VideoFull()
							End If

							Exit Sub

						End If

						' The dirty flag is set for the first matching path even when its state
						' was not Connected.
						For Each p As VideoPath In gArrVideoBasePath
							If UCase(p.Path) = UCase(Path.Combine(sDrivePath, "Media")) Or UCase(p.Path) = UCase(Path.Combine(sDrivePath, "Media\")) Then
								If p.State = VideoPathState.Connected Then p.State = VideoPathState.Offline
								gVideoPathStatusDirty = True
								Exit For
							End If
						Next

					End If

				End If

			End If

		Catch ex As Exception
			' The base WndProc has already run by this point, so an error here only produces the
			' message box.
			RadMessageBox.Show(Me, ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
		End Try

	End Sub

#End Region

#Region "Collaboration"

	''' <summary>
	''' Off the UI thread, the method re-invokes itself. Handlers are removed before the
	''' presentation form is closed so it stops forwarding keys and exit requests. Exceptions are
	''' swallowed.
	''' </summary>
	Private Sub ExitPresenter()

		Try

			If Me.InvokeRequired Then

				Me.Invoke(Sub() ExitPresenter())

			Else

				presentationMode.IsPresenter = False

				presentationForm.ShutDown = True
				RemoveHandler presentationForm.KeyDown, AddressOf frmMain_KeyDown
				RemoveHandler presentationForm.KeyUp, AddressOf frmMain_KeyUp
				RemoveHandler presentationForm.exitPresenter, AddressOf ExitPresenter

				If presentationForm.mHideRegainControlMenu Then
					presentationForm.mHideRegainControlMenu = False
					rmnuRegainControl.Visibility = ElementVisibility.Collapsed
					rmnuCollaborationModeSep1.Visibility = ElementVisibility.Collapsed
				End If

				presentationForm.Close()
				presentationForm.Dispose()
				' presentationForm is cleared before ExitTelestrationMode runs, so that method
				' finds it Nothing and resets the title.
				presentationForm = Nothing

				rmnuPresenter.IsChecked = False

				rmnuAttendee.Enabled = True

				If gAppState = eAppState.Telestration Then
					ExitTelestrationMode()
				End If

				ucStatusBar.Status = ""
				ucStatusBar.StatusBackColor = Color.FromArgb(26, 26, 26)

			End If

		Catch ex As Exception

		End Try

	End Sub

#End Region

#Region "Telestration"

	''' <summary>
	''' The tools form is detached, closed and disposed. The title is reset only when no live
	''' presentation form remains, and any drawing is then cleared.
	''' </summary>
	Private Sub ExitTelestrationMode()

		rmnuTelestration.IsChecked = False
		rmnuTrainingVideoMode.Enabled = True
		' The menu was unchecked just above, so this always turns the overlay off.
		ucPlaySelector.CalroMex.OverlayEnabled = rmnuTelestration.IsChecked
		gAppState = eAppState.Normal

		telestrationToolsForm.ShutDown = True
		RemoveHandler telestrationToolsForm.KeyDown, AddressOf frmMain_KeyDown
		RemoveHandler telestrationToolsForm.KeyUp, AddressOf frmMain_KeyUp
		RemoveHandler telestrationToolsForm.ClearTelestration, AddressOf ClearTelestration
		RemoveHandler telestrationToolsForm.ExitTelestrationMode, AddressOf ExitTelestrationMode
		telestrationToolsForm.Close()
		telestrationToolsForm.Dispose()

		'If the Collaboration Session has been stopped already, remove the App Name in the title bar.
		If presentationForm Is Nothing Then
			Me.Text = gAppName
		Else
			If presentationForm.IsDisposed Then
				Me.Text = gAppName
			End If
		End If

		ClearTelestration()
		ucPlaySelector.ShowCursor()

	End Sub

	Private Sub ClearTelestration()

		presentationMode.ClearTelestration()
		' A zero-sized overlay with a null handle clears the player overlay; Refresh then repaints
		' it.
		ucPlaySelector.CalroMex.SetOverlay(0, 0, 0, 0, IntPtr.Zero)
		telestration.Clear()
		ucPlaySelector.CalroMex.Refresh()

	End Sub

#End Region

#Region "UI / Load Plays"

	''' <summary>
	''' Scans every online path for non-hidden subfolders whose upper-cased name is in the fixed
	''' league set, then fills the combo. leagues is cleared only when the form already exists. The
	''' Finally block always creates the form if needed and selects gLeague, or the first item if
	''' gLeague is absent.
	''' </summary>
	Friend Sub LoadLeagues()

		Try

			If selectGameForm IsNot Nothing Then
				selectGameForm.rcboLeague.Items.Clear()
				leagues.Clear()
			End If

			VideoFinder.CheckVideoPaths()

			If gCloudVideoEnabled Then
				' CreateDirectory does nothing when the folder already exists.
				System.IO.Directory.CreateDirectory(System.IO.Path.Combine(System.IO.Path.Combine(gCloudVideoDownloadPath, "Cloud"), "NFL"))
			End If

			For Each p As VideoPath In gArrVideoBasePath

				Try

					If p.State = VideoPathState.Offline Or p.State = VideoPathState.Disabled Then Continue For

					' DoEvents keeps the UI responsive during slow directory scans.
					Application.DoEvents()

					Dim d As New DirectoryInfo(p.Path)
					Dim di As DirectoryInfo()
					di = d.GetDirectories

					' The outer DirectoryInfo variable d is reused as the loop variable.
					For Each d In di
						' Reload leagues list
						If (d.Attributes And IO.FileAttributes.Hidden) <> IO.FileAttributes.Hidden Then
							If UCase(d.Name) = "NFL" Or
								UCase(d.Name) = "NCAA" Or
								UCase(d.Name) = "NFLE" Or
								UCase(d.Name) = "CFL" Or
								UCase(d.Name) = "AFL" Or
								UCase(d.Name) = "UFL" Or
								UCase(d.Name) = "AF2" Or
								UCase(d.Name) = "AAF" Or
								UCase(d.Name) = "USFL" Or
								UCase(d.Name) = "XFL" Then
								' leagues can hold duplicates when several paths contain the same
								' league. The combo stays unique because FindStringExact skips
								' names it already has.
								leagues.Add(d.Name)
								If selectGameForm IsNot Nothing Then
									For Each l In leagues
										If selectGameForm.rcboLeague.FindStringExact(l) = -1 Then
											selectGameForm.rcboLeague.Items.Add(l)
										End If
									Next
								End If
							End If
						End If
					Next

				Catch ex As Exception
					Telerik.WinControls.RadMessageBox.Show("Error loading League dropdown using folder structure at path '" & p.Path & "'." _
						& vbCrLf & vbCrLf &
						"Error Details: " & ex.Message, gAppName,
							   MessageBoxButtons.OK, RadMessageIcon.Error)
				End Try

			Next

		Catch ex As Exception
			Me.Cursor = Cursors.Arrow
			Telerik.WinControls.RadMessageBox.Show("Error loading list of leagues." _
				& vbCrLf & vbCrLf &
				"Error Details: " & ex.Message, gAppName,
							   MessageBoxButtons.OK, RadMessageIcon.Error)
		Finally
			' The menu stays disabled while the form is created and a selection is made, and is
			' re-enabled whether or not the scan failed.
			rmnuSelectGame.Enabled = False
			If selectGameForm Is Nothing Then
				selectGameForm = New frmSelectGame(notifier)
				selectGameForm.Init(leagues, loadSeason, loadSeasonType, loadWeek)
			End If
			If selectGameForm.rcboLeague.FindStringExact(gLeague) <> -1 Then
				selectGameForm.rcboLeague.SelectedIndex = selectGameForm.rcboLeague.FindStringExact(gLeague)
			Else
				If selectGameForm.rcboLeague.Items.Count > 0 Then
					selectGameForm.rcboLeague.SelectedIndex = 0
				End If
			End If
			rmnuSelectGame.Enabled = True
		End Try

	End Sub

#End Region

End Class
