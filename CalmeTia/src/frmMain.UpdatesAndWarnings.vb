' Holds the main form's startup checks: a software-update check, a one-shot timer that finishes
' page loading, environment warnings about network and monitors, the media-center status labels,
' and the list of file names tied to the current playback. Each check can run off the UI thread;
' every dialog is routed back to the form's thread through Invoke with a matching delegate.
' Failures inside the check methods are caught and dropped, so a failed check shows nothing. State
' is shared through global settings such as gWarnings, gShowWarningsOnStartup and
' gArrVideoBasePath, and through the play-selector and status-bar controls.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports CloudDownloadService
Imports NFL.PowerPoint
Imports NFLDownloadFileAsync
Imports NFLListenToMicrophone
Imports CalmeTia.Engines
Imports CalmeTia.Extensions
Imports CalmeTia.Models
Imports CalmeTia.ULIDGen
Imports CalmeTia.UserControls
Imports Telerik.WinControls

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Software Updates"
    Private Sub checkForUpdates()
        Dim sLatestVersion As String = ""
        Dim updatesNode As Xml.XmlNode = Nothing
        Dim xmlData As String = ""

        Try
            ' Returns before any network request when auto-update is turned off, so no version
            ' check happens at all.
            If gAutoUpdateEnabled = False Then
                Exit Sub
            End If
            xmlData = HttpGetString(gSoftwareUpdatesVersionURL, System.Text.Encoding.UTF7, 0)
            Dim xmlDoc As New Xml.XmlDocument
            xmlDoc.LoadXml(xmlData)

            ' Reads a root element named "version"; if it is missing, sLatestVersion stays empty
            ' and the check below skips any prompt.
            updatesNode = xmlDoc.SelectSingleNode("version")
            If updatesNode IsNot Nothing Then
                sLatestVersion = updatesNode.Attributes("value").Value
            End If

            Dim sAppVersion As String = System.Windows.Forms.Application.ProductVersion

            If sLatestVersion <> "" Then
                If New Version(sAppVersion) < New Version(sLatestVersion) Then

                    ' When running off the UI thread, the prompt is sent to UpdateSoftware on the
                    ' form's thread, which shows the same question.
                    If Me.InvokeRequired Then
                        Dim d As New UpdateSoftwareDelegate(AddressOf UpdateSoftware)
                        Me.Invoke(d, New Object() {gSoftwareUpdatesDownloadBaseURL, sLatestVersion})
                    Else
                        If RadMessageBox.Show("A new version of CalmeTia is available." & vbNewLine & vbNewLine &
                                              "   1. After downloading, unzip and run 'setup.exe' to install" & vbNewLine &
                                              "   2. If you need Admin rights on your machine to install please contact your IT Servive Desk for assistance" & vbNewLine & vbNewLine &
                                              "Would you like to download the new version now?",
                                              "Software Update Available", MessageBoxButtons.YesNo, RadMessageIcon.Question) = DialogResult.Yes Then

                            Diagnostics.Process.Start("iexplore.exe", gSoftwareUpdatesDownloadBaseURL & sLatestVersion & ".zip")
                            End
                        End If
                    End If
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub
    Private Sub UpdateSoftware(softwareUpdateBaseURL As String, sLatestVersion As String)
        Try
            ' Marks that the update dialog is open. Finally clears it even if the dialog or the
            ' browser launch throws.
            mSoftwareUpdateDialogUp = True
            If RadMessageBox.Show("A new version of CalmeTia is available." & vbNewLine &
                                                  "   - After downloading, unzip and run 'setup.exe' to install" & vbNewLine &
                                                  "   - If you need Admin rights on your machine to install please contact your IT Servive Desk for assistance" & vbNewLine & vbNewLine &
                                                  "Would you like to download the new version now?",
                                                  "Software Update Available", MessageBoxButtons.YesNo, RadMessageIcon.Question) = DialogResult.Yes Then

                Diagnostics.Process.Start("iexplore.exe", gSoftwareUpdatesDownloadBaseURL & sLatestVersion & ".zip")
                End
            End If
        Catch ex As Exception

        Finally
            mSoftwareUpdateDialogUp = False
        End Try
    End Sub

#End Region

#Region "timers"

    Private WithEvents mTimerFinishPageLoad As System.Windows.Forms.Timer

    ''' <summary>
    ''' The tick is handled once: the timer is stopped before FinishPageLoad so a slow load cannot
    ''' trigger a second tick, and disposed afterwards.
    ''' </summary>
    Private Sub mTimerFinishPageLoad_Tick(sender As Object, e As EventArgs) Handles mTimerFinishPageLoad.Tick
        Try
            mTimerFinishPageLoad.Stop()
            FinishPageLoad()
            mTimerFinishPageLoad.Dispose()
        Catch ex As Exception

        Finally
            ' The flag is set in Finally, so it becomes True even when FinishPageLoad throws.
            bFinishedPageLoad = True
        End Try
    End Sub

    Private Sub FinishPageLoad()
        ' Leagues load only if at least one local video path is configured or cloud video is
        ' enabled. With neither, page loading finishes with no leagues loaded.
        If gArrVideoBasePath.Count > 0 Or gCloudVideoEnabled = True Then
            LoadLeagues()
        End If
    End Sub

#End Region

#Region "Warnings"

    Public Sub GetAllWarnings()
        Try
            ' Only the first interface that is up, has an IPv4 address and is Wi-Fi or Ethernet is
            ' judged. The flag breaks out of both the address loop and the interface loop.
            Dim bNetworkInterfaceFound As Boolean = False
            Dim networkInterfaces As System.Net.NetworkInformation.NetworkInterface() = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
            For Each networkInterface As System.Net.NetworkInformation.NetworkInterface In networkInterfaces
                Dim properties As System.Net.NetworkInformation.IPInterfaceProperties = networkInterface.GetIPProperties()
                For Each address As System.Net.NetworkInformation.UnicastIPAddressInformation In properties.UnicastAddresses
                    If address.Address.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork And networkInterface.OperationalStatus = Net.NetworkInformation.OperationalStatus.Up Then

                        If networkInterface.NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Wireless80211 Then
                            Dim bVideoPathIsOnANetwork As Boolean = False
                            For Each vPath As VideoPath In gArrVideoBasePath
                                If vPath.State <> VideoPathState.Disabled Then
                                    ' A path starting with two backslashes is a UNC network share.
                                    ' Disabled paths are ignored, so the Wi-Fi warning appears
                                    ' only when an active path is on a share.
                                    If vPath.Path.Substring(0, 2) = "\\" Then
                                        bVideoPathIsOnANetwork = True
                                        Exit For
                                    End If
                                End If
                            Next
                            If bVideoPathIsOnANetwork Then
                                gWarnings.Add("Your system is running on Wifi." & vbNewLine & "(If you're accessing video on a network for best results connect to a wired gigabit network)")
                            End If
                            bNetworkInterfaceFound = True
                            Exit For
                        ElseIf networkInterface.NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Ethernet Then
                            ' Speed is reported in bits per second. A 100 Mbit link gives
                            ' 100,000,000 / 1e9 = 0.1, which is below 1 and adds the warning; a 1
                            ' Gbit link gives exactly 1 and adds nothing.
                            If networkInterface.Speed / 1000 / 1000 / 1000 < 1 Then
                                gWarnings.Add("Your wired network connection speed is less than 1Gbit." & vbNewLine & "(Perfromance will be slower in loading and playing video)")
                            End If
                            bNetworkInterfaceFound = True
                        End If
                    End If
                    If bNetworkInterfaceFound Then Exit For
                Next
                If bNetworkInterfaceFound Then Exit For
            Next
            For i As Int16 = 0 To ucPlaySelector.MediaPlayer.NumberMonitors - 1
                ' Adds a warning for each monitor whose rate is neither 60 nor 32. The message
                ' numbers monitors from 1, so index 0 is reported as "Monitor 1".
                If Not ucPlaySelector.MediaPlayer.MonitorRefreshRate(i) = 60 And Not ucPlaySelector.MediaPlayer.MonitorRefreshRate(i) = 32 Then
                    gWarnings.Add("Monitor " & i + 1 & " refresh rate is not set to 60Hz.")
                End If
            Next

            ' Warnings from this method are appended to whatever gWarnings already holds, and all
            ' entries are shown together.
            If gWarnings.Count > 0 Then
                Dim wmsg As String = ""
                Dim wctr As Int16 = 1
                For Each w As String In gWarnings
                    ' Numbers each warning and separates entries with blank lines. Two warnings
                    ' give "1 - first", a blank line, then "2 - second".
                    wmsg &= wctr & " - " & w & vbNewLine & vbNewLine
                    wctr += 1
                Next
                If ucPlaySelector.InvokeRequired Then
                    Dim d As New ShowWarningsDelegate(AddressOf ShowWarnings)
                    Me.Invoke(d, New Object() {wmsg})
                Else
                    ShowWarnings(wmsg)
                End If
            End If


        Catch ex As Exception

        End Try
    End Sub

    Private Sub ShowWarnings(msg As String)
        ' Nothing is shown once the user has opted out. Answering No writes False to User.config,
        ' so the opt-out persists to later startups.
        If gShowWarningsOnStartup Then
            If RadMessageBox.Show(msg & vbNewLine & "Show warnings on next startup?", "Warnings", MessageBoxButtons.YesNo, RadMessageIcon.Question) = DialogResult.No Then
                gShowWarningsOnStartup = False
                InsertConfigValue("ShowWarningsOnStartup", CStr(gShowWarningsOnStartup), "User.config", "")
            End If
        End If
    End Sub

#End Region

#Region "Cloud Videos"


    ''' <summary>
    ''' sets the media center status labels
    ''' </summary>
    Private Sub SetCloudVideoLabels()
        If gCloudVideoEnabled Then
            Dim sr As ServiceStatus = CloudDownloadServiceAPI.GetServiceStatus
            ' Paused shows orange, any configured state other than Paused shows green "Active",
            ' and NotConfigured shows its own name in red.
            If sr = ServiceStatus.Paused Then
                ucStatusBar.MediaCenterStatus = "Paused"
                ucStatusBar.MediaCenterStatusBackFlickerColor = Color.DarkOrange
                ucStatusBar.MediaCenterStatusForeFlickerColor = Color.White
                ucStatusBar.MediaCenterStatusFlicker = False
            ElseIf sr <> ServiceStatus.NotConfigured Then
                ucStatusBar.MediaCenterStatus = "Active"
                ucStatusBar.MediaCenterStatusBackFlickerColor = Color.Green
                ucStatusBar.MediaCenterStatusForeFlickerColor = Color.White
                ucStatusBar.MediaCenterStatusFlicker = False
            Else
                ucStatusBar.MediaCenterStatus = sr.ToString
                ucStatusBar.MediaCenterStatusBackFlickerColor = Color.Red
                ucStatusBar.MediaCenterStatusForeFlickerColor = Color.White
                ucStatusBar.MediaCenterStatusFlicker = False
            End If
            Dim agr As ApiGatewayStatus = CloudDownloadServiceAPI.GetAPIGatewayStatus
            ' Gateway status is read after service status, so an unresponsive gateway overrides
            ' the label set above with a red "Offline".
            If agr = ApiGatewayStatus.NoResonse Then
                ucStatusBar.MediaCenterStatus = "Offline"
                ucStatusBar.MediaCenterStatusBackFlickerColor = Color.Red
                ucStatusBar.MediaCenterStatusForeFlickerColor = Color.White
                ucStatusBar.MediaCenterStatusFlicker = False
            End If
        Else
            ucStatusBar.MediaCenterStatus = "Disabled"
            ucStatusBar.MediaCenterStatusBackFlickerColor = Color.Red
            ucStatusBar.MediaCenterStatusForeFlickerColor = Color.White
            ucStatusBar.MediaCenterStatusFlicker = False
        End If
        ' Runs on every branch, so the active icon is always hidden after the labels are
        ' refreshed.
        ucStatusBar.MediaCenterActiveIconVisible = False
    End Sub

#End Region

#Region "Cloud Media"

    Private Function GetProtectedFilesList() As List(Of String)
        Dim filesList = New List(Of String)
        ' The current media file name is added first. On the cross-thread path the whole list is
        ' replaced by the one built on the UI thread, which starts with the same entry.
        filesList.Add(IO.Path.GetFileName(ucPlaySelector.MediaPlayer.CurrentMedia))

        If Me.InvokeRequired Then
            Dim d As New GetProtectedFilesListDelegate(AddressOf GetProtectedFilesList)
            ' Re-enters this function on the form's thread and blocks until it returns the list
            ' built there.
            filesList = DirectCast(Me.Invoke(d, Nothing), List(Of String))
        Else
            ' Only the first selected play contributes clips. Each non-empty clip name gets ".mp4"
            ' appended, so clip "A12" becomes "A12.mp4". With no selection, the list holds only
            ' the current media name.
            If ucPlaySelector.SelectedPlays.Count > 0 Then
                Dim play As Play = ucPlaySelector.SelectedPlays.Item(0)
                For Each clip As VideoClip In play.VideoClips
                    If Not String.IsNullOrEmpty(clip.FileName) Then
                        filesList.Add(clip.FileName & ".mp4")
                    End If
                Next
            End If
        End If

        Return filesList

    End Function


#End Region


End Class
