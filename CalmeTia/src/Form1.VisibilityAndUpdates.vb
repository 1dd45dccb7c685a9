' Watches monitor and Start-screen visibility changes and checks a remote XML file for a newer
' release. OnCreateControl creates the AppVisibility watcher once and wires both of its events to
' handlers that each call VideoPlay(0). checkForUpdates compares the remote version with
' Application.ProductVersion and can launch a download and end the process. Every step swallows
' its exceptions.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports NFLDownloadFileAsync
Imports NFLMessageBox
Imports PivotStats
Imports System.Xml
Imports System.Text
Imports System.Text.RegularExpressions

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub OnCreateControl()
        Try
            ' The Nothing check keeps repeated calls from creating a second watcher and attaching
            ' duplicate handlers.
            If modeswitch Is Nothing Then
                modeswitch = New AppVisibility.MonitorModeSwitched(Me)
                AddHandler modeswitch.MonitorVisibilityChanged, AddressOf modeswitch_MonitorVisibilityChanged
                AddHandler modeswitch.StartScreenVisibilityChanged, AddressOf modeswitch_StartScreenVisibilityChanged
            End If
        Catch ex As Exception

        End Try

        ' This runs outside the Try, so base control creation still happens when the watcher setup
        ' fails.
        MyBase.OnCreateControl()
    End Sub

    Private Sub modeswitch_MonitorVisibilityChanged(ByVal hMonitor As IntPtr, ByVal previousMode As AppVisibility.MONITOR_APP_VISIBILITY, ByVal currentMode As AppVisibility.MONITOR_APP_VISIBILITY)
        Try
            VideoPlay(0)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub modeswitch_StartScreenVisibilityChanged(ByVal visible As Boolean)
        Try
            VideoPlay(0)
        Catch ex As Exception

        End Try
    End Sub

    ' Checks for software updates via the software updates version XML
    Private Sub checkForUpdates()
        Dim docUpdate As XmlDocument = Nothing
        Dim updateValue As String = ""
        Dim xmlVersion As XmlNode = Nothing
        Dim xmlStr As String = ""

        Try
            xmlStr = HttpGetString(gSoftwareUpdatesVersionURL, Encoding.UTF7, 0)
            docUpdate = New XmlDocument
            docUpdate.LoadXml(xmlStr)

            ' Only a root element named version matches; otherwise updateValue stays empty and the
            ' comparison is skipped.
            xmlVersion = docUpdate.SelectSingleNode("version")
            If xmlVersion IsNot Nothing Then
                updateValue = xmlVersion.Attributes("value").Value
            End If

            Dim currentVersion As String

            currentVersion = Application.ProductVersion.ToString

            ' Parse versions and compare them part by part
            ' If the version is older than the latest then prompt to install most recent version
            If updateValue <> "" AndAlso Regex.IsMatch(updateValue, "^[0-9]+(\.[0-9]+)*\z") Then
                If New Version(currentVersion) < New Version(updateValue) Then

                    Dim rtn = Messagebox.Show("A new version of CalmeTia is available. After downloading, run setup.exe to install." & vbNewLine & vbNewLine & "Would you like to download the new version now?", "Software Update Available", Messagebox.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question, "", Messagebox.MsgBoxStyle.AllowSysModal, Me)
                    ' On Yes, the browser opens base URL + version + ".zip", and End then stops
                    ' the process immediately.
                    If rtn = Messagebox.DialogResult.Yes Then

                        ' Open IE browser to download most recent zip file
                        System.Diagnostics.Process.Start("iexplore.exe", gSoftwareUpdatesDownloadBaseURL & updateValue & ".zip")

                        ' Shutdown CalmeTia
                        End
                    End If

                End If
            End If


        Catch ex As Exception

        End Try
    End Sub

End Class
