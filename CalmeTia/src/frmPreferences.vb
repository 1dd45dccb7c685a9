' Shows the user's preferences in a dialog and saves them. Load copies the global settings into
' the controls. OK checks the typed numbers, copies changed values back to the globals and stores
' them in User.config with InsertConfigValue, while Cancel closes without writing anything.
' bLoading is held True for all of Load so that change handlers fired by filling the controls are
' not counted as user edits. When cloud video is switched on or off, or its download folder
' changes, the shared gArrVideoBasePath list is edited, written to App.config by SaveVideoPaths,
' and gVideoPathDirty is raised.
Option Explicit On
Imports System.IO
Imports Telerik.WinControls
Imports Telerik.WinControls.UI

Public Class frmPreferences
#Region " Declarations"
    ''' <summary>
    ''' True only while frmPreferences_Load runs; radCloudEnable_CheckedChanged and
    ''' txtCloudServiceURL_TextChanged check it, so values set in code do not mark the cloud
    ''' settings as changed.
    ''' </summary>
    Private bLoading As Boolean = False
    ''' <summary>
    ''' Set by the cloud enable radio and service URL handlers on any edit after Load, even if the
    ''' edit is later undone or Cancel is pressed; nothing in this class clears it, and being Friend
    ''' it can be read elsewhere in the assembly once the dialog closes.
    ''' </summary>
    Friend bCloudDirty As Boolean = False
    ''' <summary>
    ''' Raised by btnOK only when the chosen quality differs from gCloudVideoQuality; nothing in
    ''' this class resets it.
    ''' </summary>
    Friend bCloudVideoQualityDirty As Boolean = False

#End Region

#Region " Event Handlers "

    ''' <summary>
    ''' Every control assignment below must stay between the two bLoading lines, because setting
    ''' radCloudEnable.Checked or txtCloudServiceURL.Text raises handlers that would otherwise set
    ''' bCloudDirty.
    ''' </summary>
    Private Sub frmPreferences_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        bLoading = True

        ' With the old UI, the form and each tab page get system colours, and SetOldUIChildren is
        ' applied to the form's controls and separately to the video quality panel.
        If gOldUI Then
            Me.BackColor = System.Drawing.SystemColors.Control
            SetOldUIChildren(Me.Controls)
            SetOldUIChildren(Me.panelCLoudVideoQuality.Controls)
            tabPlaylists.BackColor = System.Drawing.SystemColors.ControlLight
            tabSearch.BackColor = System.Drawing.SystemColors.ControlLight
            tabMessaging.BackColor = System.Drawing.SystemColors.ControlLight
            tabVideo.BackColor = System.Drawing.SystemColors.ControlLight
            tabUserInterface.BackColor = System.Drawing.SystemColors.ControlLight
            tabCloud.BackColor = System.Drawing.SystemColors.ControlLight
        End If

        ' If the global matches none of the three values, no radio is checked, and btnOK then
        ' leaves the play tagging setting as it was.
        Select Case gPreferencesPlaylistsPlayTagging
            Case ePreferencesPlaylistsPlayTagging.CurrentVideoClip
                radCurVideoClip.Checked = True
            Case ePreferencesPlaylistsPlayTagging.AllSelectedVideoClips
                radAllSelectedVideoClips.Checked = True
            Case ePreferencesPlaylistsPlayTagging.AllVideoClips
                radAllVideoClips.Checked = True
        End Select

        If gPreferencesPlaylistsIncludeChunks = True Then
            chkIncludeChunks.Checked = True
        Else
            chkIncludeChunks.Checked = False
        End If

        If gPreferencesPlaylistsPromptForComments = True Then
            chkPromptForComments.Checked = True
        Else
            chkPromptForComments.Checked = False
        End If

        ' The numeric globals are turned into text by implicit conversion, so a value such as 2.5
        ' is shown as "2.5".
        txtSpeedJumpingSeconds.Text = gSpeedJumpingSeconds
        txtBallsnapSeconds.Text = gSecondsBeforeBallsnap

        ' FindString returns -1 when no item starts with the action's FuncParam, which clears the
        ' selection; btnOK skips a combo whose SelectedItem is Nothing. For example, a FuncParam
        ' of "2" selects the first item beginning with "2", such as "2x".
        cmbSpeedFF.SelectedIndex = cmbSpeedFF.FindString(gGetAction("FF").FuncParam)
        cmbSpeedRev.SelectedIndex = cmbSpeedRev.FindString(gGetAction("Reverse").FuncParam)

        chkShowScoreboard.Checked = gShowScoreboardAngle
        chkShowSideline.Checked = gShowSidelineAngle
        chkShowEndzone.Checked = gShowEndzoneAngle
        chkShowEndzone2.Checked = gShowEndzone2Angle
        chkShowTVBroadcast.Checked = gShowTVBroadcastAngle
        chkShowAll29.Checked = gShowAll29Angle

        chkShowScoreboardChunks.Checked = gShowScoreboardAngleChunks
        chkShowSidelineChunks.Checked = gShowSidelineAngleChunks
        chkShowEndzoneChunks.Checked = gShowEndzoneAngleChunks
        chkShowEndzone2Chunks.Checked = gShowEndzone2AngleChunks
        chkShowTVBroadcastChunks.Checked = gShowTVBroadcastAngleChunks
        chkShowAll29Chunks.Checked = gShowAll29AngleChunks

        txtCloudServiceURL.Text = gCloudServiceURL

        ' The default address only fills the text box. btnOK copies this box to the global whether
        ' or not it changed, so pressing OK saves the default too.
        If String.IsNullOrEmpty(gCloudDataAPIServiceURL) Then
            txtCloudAPIServiceURL.Text = "https://www.cloudservice.example/Anywhere/api/"
        Else
            txtCloudAPIServiceURL.Text = gCloudDataAPIServiceURL
        End If

        If String.IsNullOrEmpty(gCloudDataAPISeasonURL) Then
            txtCloudApiSeasonUrl.Text = "http://www.seasondata.example/currentweek.xml"
        Else
            txtCloudApiSeasonUrl.Text = gCloudDataAPISeasonURL
        End If

        txtHttpListenerPort.Text = gHTTPListenerPort

        chkUIAltColors.Checked = gAltColorsPlaylistItems
        ' gTabletModeOption is used directly as an index, so it must be -1 or a valid item index
        ' of cboTabletMode, or this line throws.
        cboTabletMode.SelectedIndex = gTabletModeOption
        ' Any position other than Left or Right is shown as Off.
        If gTabletModeControllerPosition = eTabletModeControllerPositions.Left Then
            radTabletLeft.Checked = True
        ElseIf gTabletModeControllerPosition = eTabletModeControllerPositions.Right Then
            radTabletRight.Checked = True
        Else
            radTabletOff.Checked = True
        End If

        If gCloudEnabled Then
            radCloudEnable.Checked = True
        Else
            radCloudDisable.Checked = True
        End If

        ' The enabled state is set directly here because setting Checked to the value it already
        ' has raises no CheckedChanged, so radCloudVideoEnable_CheckedChanged may not run.
        If gCloudVideoEnabled Then
            txtCloudVideoDownloadPath.Enabled = True
            panelCLoudVideoQuality.Enabled = True
        Else
            txtCloudVideoDownloadPath.Enabled = False
            panelCLoudVideoQuality.Enabled = False
        End If
        radCloudVideoEnable.Checked = gCloudVideoEnabled
        radCloudVideoDisable.Checked = Not gCloudVideoEnabled
        ' An empty stored path shows "C:\Media"; btnOK saves the box only when it is non-empty and
        ' differs from the stored path.
        If String.IsNullOrEmpty(gCloudVideoDownloadPath) Then
            txtCloudVideoDownloadPath.Text = "C:\Media"
        Else
            txtCloudVideoDownloadPath.Text = gCloudVideoDownloadPath
        End If
        ' Any quality other than Medium or Low is shown as Native.
        If gCloudVideoQuality = eCloudVideoQuality.Medium Then
            radCloudVideoMedium.Checked = True
        ElseIf gCloudVideoQuality = eCloudVideoQuality.Low Then
            radCloudVideoLow.Checked = True
        Else
            radCloudVideoNative.Checked = True
        End If

        ' From here on, change events on the cloud controls count as user edits.
        bLoading = False
    End Sub

    ''' <summary>
    ''' All checks run before any global is written, so a rejected entry leaves every setting
    ''' untouched and the dialog open. After that, most settings are written only when the control
    ''' differs from its global, but the tablet controller position and all cloud settings are
    ''' written every time. An exception during saving shows a message and keeps the dialog open,
    ''' and any values written before the exception stay written.
    ''' </summary>
    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Dim bBallsnapSecChanged As Boolean = False

        Try
            'Play Tagging Group
            ' Speed Jumping Seconds
            If txtSpeedJumpingSeconds.Text = "" Or Not IsNumeric(txtSpeedJumpingSeconds.Text) Then
                RadMessageBox.Show("Speed Jumping seconds value must be a positive number.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Exit Sub
            End If
            ' IsNumeric accepts "0", so zero is rejected here; for example "0.5" passes and "0"
            ' does not.
            If CDbl(txtSpeedJumpingSeconds.Text) <= 0 Then
                RadMessageBox.Show("Speed Jumping seconds value must be greater than zero.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Exit Sub
            End If
            ' Ballsnap Seconds
            If txtBallsnapSeconds.Text = "" Or Not IsNumeric(txtBallsnapSeconds.Text) Then
                RadMessageBox.Show("Seconds before ball snap value must be a positive number.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Exit Sub
            End If
            ' Unlike speed jumping, zero is allowed here, so "0" passes and only negative values
            ' are rejected.
            If CDbl(txtBallsnapSeconds.Text) < 0 Then
                RadMessageBox.Show("Seconds before ball snap value must be greater than or equal to zero.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Exit Sub
            End If
            ' Messaging
            If txtHttpListenerPort.Text = "" Or Not IsNumeric(txtHttpListenerPort.Text) Then
                RadMessageBox.Show("HTTP listener port must be a positive number.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Exit Sub
            End If
            ' The port must be whole and in range: "8080" passes, "8080.5" fails the Math.Floor
            ' comparison and "70000" fails the upper bound.
            If CDbl(txtHttpListenerPort.Text) <= 0 OrElse CDbl(txtHttpListenerPort.Text) > 65535 OrElse CDbl(txtHttpListenerPort.Text) <> Math.Floor(CDbl(txtHttpListenerPort.Text)) Then
                RadMessageBox.Show("HTTP listener port value must be a whole number from 1 to 65535.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Exit Sub
            End If
            ' Angle selections must not be empty
            If Not chkShowScoreboard.Checked And Not chkShowSideline.Checked And Not chkShowEndzone.Checked And Not chkShowEndzone2.Checked And Not chkShowTVBroadcast.Checked And Not chkShowAll29.Checked Then
                RadMessageBox.Show("You must have at least one angle selection selected.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Exit Sub
            End If

            'If all is OK, save everything
            ' Play Tagging Type
            If radCurVideoClip.Checked Then
                gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.CurrentVideoClip
                InsertConfigValue("PlayTagging", ePreferencesPlaylistsPlayTagging.CurrentVideoClip, "User.config", "Preferences/Playlists")
            ElseIf radAllSelectedVideoClips.Checked Then
                gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.AllSelectedVideoClips
                InsertConfigValue("PlayTagging", ePreferencesPlaylistsPlayTagging.AllSelectedVideoClips, "User.config", "Preferences/Playlists")
            ElseIf radAllVideoClips.Checked Then
                gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.AllVideoClips
                InsertConfigValue("PlayTagging", ePreferencesPlaylistsPlayTagging.AllVideoClips, "User.config", "Preferences/Playlists")
            End If

            'Include chunks checkbox was changed?
            If Not gPreferencesPlaylistsIncludeChunks = chkIncludeChunks.Checked Then
                gPreferencesPlaylistsIncludeChunks = chkIncludeChunks.Checked
                InsertConfigValue("IncludeChunks", chkIncludeChunks.Checked, "User.config", "Preferences/Playlists")
            End If

            'prompt for comments checkbox was changed?
            If gPreferencesPlaylistsPromptForComments <> chkPromptForComments.Checked Then
                gPreferencesPlaylistsPromptForComments = chkPromptForComments.Checked
                InsertConfigValue("PromptForComments", chkPromptForComments.Checked, "User.config", "Preferences/Playlists")
            End If

            'Video section
            'Speed Jumping seconds
            If gSpeedJumpingSeconds <> CDbl(txtSpeedJumpingSeconds.Text) Then
                ' The text is saved exactly as typed, and the global holds the same value. For
                ' example, "2.5" is stored as "2.5" and the global becomes 2.5.
                gSpeedJumpingSeconds = CDbl(txtSpeedJumpingSeconds.Text)
                InsertConfigValue("Seconds", txtSpeedJumpingSeconds.Text, "User.config", "Preferences/SpeedJumping")
            End If

            'HTTP listener port 
            If gHTTPListenerPort <> CDbl(txtHttpListenerPort.Text) Then
                'try to delete and add port via netsh command
                Try
                    Process.Start(New ProcessStartInfo() With {.WindowStyle = ProcessWindowStyle.Hidden, .FileName = "cmd.exe", .Arguments = "/c netsh http delete urlacl url=http://*:" & gHTTPListenerPort & "/CalmeTia/"})
                    Process.Start(New ProcessStartInfo() With {.WindowStyle = ProcessWindowStyle.Hidden, .FileName = "cmd.exe", .Arguments = "/c netsh http add urlacl url=http://*:" & CInt(txtHttpListenerPort.Text) & "/CalmeTia/ user=everyone"})
                Catch ex As Exception

                End Try
                'save to config
                gHTTPListenerPort = CInt(txtHttpListenerPort.Text)
                ' The running listener is not rebound here, which is why the restart message
                ' follows.
                InsertConfigValue("HTTPListenerPort", txtHttpListenerPort.Text, "User.config", "Preferences/Messaging")
                RadMessageBox.Show("Restart application for HTTP listener port change to take effect.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)
            End If

            'ballsnap seconds
            If gSecondsBeforeBallsnap <> CDbl(txtBallsnapSeconds.Text) Then
                ' Recorded so that the notice about the next game load is shown after the new
                ' value has been saved.
                bBallsnapSecChanged = True
                ' CInt rounds the typed value, for example "3.6" gives 4, while the config stores
                ' the text exactly as typed.
                gSecondsBeforeBallsnap = CInt(txtBallsnapSeconds.Text)
                InsertConfigValue("SecondsBeforeBallsnap", txtBallsnapSeconds.Text, "User.config", "Preferences/Video")
            End If

            If bBallsnapSecChanged Then
                RadMessageBox.Show("TV Broadcast seconds before ballsnap value will take effect the next time you load a game.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)
            End If

            'Playback speeds
            If cmbSpeedFF.SelectedItem IsNot Nothing AndAlso Not cmbSpeedFF.SelectedItem = CStr(gGetAction("FF").FuncParam) + "x" Then
                ' The new FuncParam is written through gGetAction and then read back through
                ' gGetAction to pass to UpdateAction. Fast forward keeps the item's first
                ' character.
                gGetAction("FF").FuncParam = cmbSpeedFF.SelectedItem.Substring(0, 1)
                'refresh actions
                UpdateAction("FF", gGetAction("FF").FuncParam)
            End If
            If cmbSpeedRev.SelectedItem IsNot Nothing AndAlso Not cmbSpeedRev.SelectedItem = CStr(gGetAction("Reverse").FuncParam) + "x" Then
                ' Reverse keeps the item's first two characters, so its items need at least two
                ' characters or Substring throws.
                gGetAction("Reverse").FuncParam = cmbSpeedRev.SelectedItem.Substring(0, 2)
                'refresh actions
                UpdateAction("Reverse", gGetAction("Reverse").FuncParam)
            End If

            'In-between chunks
            If gShowScoreboardAngleChunks <> chkShowScoreboardChunks.Checked Then
                gShowScoreboardAngleChunks = chkShowScoreboardChunks.Checked
                InsertConfigValue("ShowScoreboardAngleChunks", chkShowScoreboardChunks.Checked, "User.config", "Preferences/Video")
            End If
            If gShowSidelineAngleChunks <> chkShowSidelineChunks.Checked Then
                gShowSidelineAngleChunks = chkShowSidelineChunks.Checked
                InsertConfigValue("ShowSidelineAngleChunks", chkShowSidelineChunks.Checked, "User.config", "Preferences/Video")
            End If
            If gShowEndzoneAngleChunks <> chkShowEndzoneChunks.Checked Then
                gShowEndzoneAngleChunks = chkShowEndzoneChunks.Checked
                InsertConfigValue("ShowEndzoneAngleChunks", chkShowEndzoneChunks.Checked, "User.config", "Preferences/Video")
            End If
            If gShowEndzone2AngleChunks <> chkShowEndzone2Chunks.Checked Then
                gShowEndzone2AngleChunks = chkShowEndzone2Chunks.Checked
                InsertConfigValue("ShowEndzone2AngleChunks", chkShowEndzone2Chunks.Checked, "User.config", "Preferences/Video")
            End If
            If gShowTVBroadcastAngleChunks <> chkShowTVBroadcastChunks.Checked Then
                gShowTVBroadcastAngleChunks = chkShowTVBroadcastChunks.Checked
                InsertConfigValue("ShowTVBroadcastAngleChunks", chkShowTVBroadcastChunks.Checked, "User.config", "Preferences/Video")
            End If
            If gShowAll29AngleChunks <> chkShowAll29Chunks.Checked Then
                gShowAll29AngleChunks = chkShowAll29Chunks.Checked
                InsertConfigValue("ShowAll29AngleChunks", chkShowAll29Chunks.Checked, "User.config", "Preferences/Video")
            End If

            'Angle selections
            If gShowScoreboardAngle <> chkShowScoreboard.Checked Then
                gShowScoreboardAngle = chkShowScoreboard.Checked
                InsertConfigValue("ShowScoreboardAngle", chkShowScoreboard.Checked, "User.config", "Preferences/Video")
            End If
            If gShowSidelineAngle <> chkShowSideline.Checked Then
                gShowSidelineAngle = chkShowSideline.Checked
                InsertConfigValue("ShowSidelineAngle", chkShowSideline.Checked, "User.config", "Preferences/Video")
            End If
            If gShowEndzoneAngle <> chkShowEndzone.Checked Then
                gShowEndzoneAngle = chkShowEndzone.Checked
                InsertConfigValue("ShowEndzoneAngle", chkShowEndzone.Checked, "User.config", "Preferences/Video")
            End If
            If gShowEndzone2Angle <> chkShowEndzone2.Checked Then
                gShowEndzone2Angle = chkShowEndzone2.Checked
                InsertConfigValue("ShowEndzone2Angle", chkShowEndzone2.Checked, "User.config", "Preferences/Video")
            End If
            If gShowTVBroadcastAngle <> chkShowTVBroadcast.Checked Then
                gShowTVBroadcastAngle = chkShowTVBroadcast.Checked
                InsertConfigValue("ShowTVBroadcastAngle", chkShowTVBroadcast.Checked, "User.config", "Preferences/Video")
            End If
            If gShowAll29Angle <> chkShowAll29.Checked Then
                gShowAll29Angle = chkShowAll29.Checked
                InsertConfigValue("ShowAll29Angle", chkShowAll29.Checked, "User.config", "Preferences/Video")
            End If

            ' User interface
            ' General subsection
            ' Playlist tree alternate coloring
            If gAltColorsPlaylistItems <> chkUIAltColors.Checked Then
                gAltColorsPlaylistItems = chkUIAltColors.Checked
                InsertConfigValue("AltColorsPlaylistItems", chkUIAltColors.Checked, "User.config", "Preferences/UserInterface")
            End If

            ' Tablet mode
            If cboTabletMode.SelectedIndex <> gTabletModeOption Then
                gTabletModeOption = cboTabletMode.SelectedIndex
                InsertConfigValue("TabletModeOption", CStr(cboTabletMode.SelectedIndex), "User.config", "Preferences/UserInterface")
            End If
            ' Unlike the settings above, the controller position is saved on every OK, even when
            ' it has not changed.
            If radTabletLeft.Checked Then
                gTabletModeControllerPosition = eTabletModeControllerPositions.Left
            ElseIf radTabletRight.Checked Then
                gTabletModeControllerPosition = eTabletModeControllerPositions.Right
            Else
                gTabletModeControllerPosition = eTabletModeControllerPositions.Off
            End If
            InsertConfigValue("TabletModeControllerPosition", CInt(gTabletModeControllerPosition), "User.config", "Preferences/UserInterface")


            ' Cloud 
            If radCloudEnable.Checked Then
                gCloudEnabled = True
                gCloudServiceURL = txtCloudServiceURL.Text
            Else
                gCloudEnabled = False
            End If
            ' Set when cloud video is switched on or off or its download folder changes; only then
            ' is the video path list rebuilt and saved.
            Dim bCloudLibChanged As Boolean = False
            If Not gCloudVideoEnabled = radCloudVideoEnable.Checked Then
                gCloudVideoEnabled = radCloudVideoEnable.Checked
                bCloudLibChanged = True
            End If
            gCloudDataAPIServiceURL = txtCloudAPIServiceURL.Text
            gCloudDataAPISeasonURL = txtCloudApiSeasonUrl.Text
            ' An empty box is ignored and the old folder kept. Before the folder is replaced, the
            ' entry for the old folder's Cloud subfolder is removed; for example, an old path of
            ' C:\Media removes C:\Media\Cloud. Exit For follows Remove because continuing a For
            ' Each over a list that has just changed would throw.
            If Not String.IsNullOrEmpty(txtCloudVideoDownloadPath.Text) AndAlso Not txtCloudVideoDownloadPath.Text = gCloudVideoDownloadPath Then
                Dim strCloudPath As String = System.IO.Path.Combine(gCloudVideoDownloadPath, "Cloud")
                For Each vp As VideoPath In gArrVideoBasePath
                    If vp.Path.Equals(strCloudPath, StringComparison.CurrentCultureIgnoreCase) Then
                        gArrVideoBasePath.Remove(vp)
                        Exit For
                    End If
                Next
                gCloudVideoDownloadPath = txtCloudVideoDownloadPath.Text
                bCloudLibChanged = True
            End If
            If bCloudLibChanged Then
                'add the sharedmedia path
                If gCloudVideoEnabled Then
                    ' The new Cloud subfolder is appended with state Connected unless a
                    ' case-insensitive match is already in the list, so repeated saves add no
                    ' duplicates.
                    Dim strCloudPath As String = System.IO.Path.Combine(gCloudVideoDownloadPath, "Cloud")
                    Dim bFound As Boolean = False
                    For Each vp As VideoPath In gArrVideoBasePath
                        If vp.Path.Equals(strCloudPath, StringComparison.CurrentCultureIgnoreCase) Then
                            bFound = True
                            Exit For
                        End If
                    Next
                    If Not bFound Then
                        gArrVideoBasePath.Insert(gArrVideoBasePath.Count, New VideoPath(strCloudPath, VideoPathState.Connected))
                    End If
                    'make sure that folder exists in the event of network connection for shared media
                    ' create the folder if we own it with write permissions
                    System.IO.Directory.CreateDirectory(System.IO.Path.Combine(strCloudPath, "NFL"))
                Else
                    ' Turning cloud video off removes the entry for the current Cloud subfolder.
                    ' This check uses =, so the stored path must match in case as well.
                    If gArrVideoBasePath.Count > 0 Then
                        For Each vp As VideoPath In gArrVideoBasePath
                            If vp.Path = System.IO.Path.Combine(gCloudVideoDownloadPath, "Cloud") Then
                                gArrVideoBasePath.Remove(vp)
                                Exit For
                            End If
                        Next
                    End If
                End If
                'save to config
                SaveVideoPaths()
                ' Set the gVideoPathDirty flag to reload tree accordingly
                gVideoPathDirty = True
            End If
            ' The Else branch covers the Low radio, so if no quality radio is checked the quality
            ' becomes Low.
            If radCloudVideoNative.Checked Then
                If Not gCloudVideoQuality = eCloudVideoQuality.Native Then
                    gCloudVideoQuality = eCloudVideoQuality.Native
                    bCloudVideoQualityDirty = True
                End If
            ElseIf radCloudVideoMedium.Checked Then
                If Not gCloudVideoQuality = eCloudVideoQuality.Medium Then
                    gCloudVideoQuality = eCloudVideoQuality.Medium
                    bCloudVideoQualityDirty = True
                End If
            Else
                If Not gCloudVideoQuality = eCloudVideoQuality.Low Then
                    gCloudVideoQuality = eCloudVideoQuality.Low
                    bCloudVideoQualityDirty = True
                End If
            End If

            'save to config
            InsertConfigValue("CloudEnabled", gCloudEnabled, "User.config", "Preferences/Cloud")
            ' These cloud values are written on every successful OK, whether or not they changed,
            ' including the default API addresses that Load may have filled in.
            InsertConfigValue("CloudServiceURL", gCloudServiceURL, "User.config", "Preferences/Cloud")
            InsertConfigValue("CloudVideoEnabled", gCloudVideoEnabled, "User.config", "Preferences/Cloud")
            InsertConfigValue("CloudVideoDownloadPath", gCloudVideoDownloadPath, "User.config", "Preferences/Cloud")
            InsertConfigValue("CloudVideoQuality", gCloudVideoQuality, "User.config", "Preferences/Cloud")
            InsertConfigValue("CloudDataAPIServiceURL", gCloudDataAPIServiceURL, "User.config", "Preferences/Cloud")
            InsertConfigValue("CloudDataAPISeasonURL", gCloudDataAPISeasonURL, "User.config", "Preferences/Cloud")

            'and exit
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            ' DialogResult is set before Close, so the caller sees OK only when the whole save has
            ' finished.
            Me.Close()
        Catch ex As Exception
            ' The error is shown and the dialog stays open, so the user can correct the entry and
            ' try OK again.
            Telerik.WinControls.RadMessageBox.Show("Unable to save preferences to user.config file." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)
        End Try

    End Sub

    ''' <summary>
    ''' Writes gArrVideoBasePath as "path|flag" entries joined by commas, where Connected and
    ''' Offline give 1 and every other state gives 0. For example, C:\A Connected and D:\B in
    ''' another state give "C:\A|1,D:\B|0". Errors are shown and not rethrown, so btnOK still goes
    ''' on to set gVideoPathDirty.
    ''' </summary>
    Private Sub SaveVideoPaths()
        'iterate through all the media paths and save them to the file to persist
        Try
            Dim sVideoPaths As String = ""
            For Each vp As VideoPath In gArrVideoBasePath
                If vp.State = VideoPathState.Connected OrElse vp.State = VideoPathState.Offline Then
                    sVideoPaths &= vp.Path & "|1,"
                Else
                    sVideoPaths &= vp.Path & "|0,"
                End If
            Next
            ' Removes the trailing comma left by the loop; an empty list stays "" and is saved as
            ' an empty value.
            If Not sVideoPaths = "" Then sVideoPaths = Strings.Left(sVideoPaths, sVideoPaths.Length - 1)
            InsertConfigValue("videoBasePath", sVideoPaths, "App.config", "")

        Catch ex As Exception
            Telerik.WinControls.RadMessageBox.Show("Unable to save cloud video path to app.config file." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)
        End Try

    End Sub

    ''' <summary>
    ''' No global or config value is changed on Cancel, but bCloudDirty may already have been set by
    ''' edits made before it.
    ''' </summary>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs for user clicks and for the assignments in Load. The URL box follows the enable radio
    ''' every time, but the dirty flag is set only after loading has finished.
    ''' </summary>
    Private Sub radCloudEnable_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radCloudEnable.CheckedChanged
        ' disable all cloud items if cloud is disabled
        If radCloudEnable.Checked Then
            txtCloudServiceURL.Enabled = True
        Else
            txtCloudServiceURL.Enabled = False
        End If
        If Not bLoading Then
            bCloudDirty = True
        End If
    End Sub

    ''' <summary>
    ''' Only enables or disables the video controls; unlike the cloud enable handler, it sets no
    ''' dirty flag, and btnOK detects the change itself by comparing with gCloudVideoEnabled.
    ''' </summary>
    Private Sub radCloudVideoEnable_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radCloudVideoEnable.CheckedChanged
        ' disable all cloud video related items if cloud video is disabled
        If radCloudVideoEnable.Checked Then
            txtCloudVideoDownloadPath.Enabled = True
            panelCLoudVideoQuality.Enabled = True
        Else
            txtCloudVideoDownloadPath.Enabled = False
            panelCLoudVideoQuality.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Any keystroke after Load marks the cloud settings as changed, even when the final text
    ''' matches the original.
    ''' </summary>
    Private Sub txtCloudServiceURL_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtCloudServiceURL.TextChanged
        If Not bLoading Then
            bCloudDirty = True
        End If
    End Sub

#End Region

End Class
