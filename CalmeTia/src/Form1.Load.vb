' Runs the main window's start-up in one Load handler, Form1_Load, which fills shared [Global]
' state and configures the form's own controls and the CalroMex player. Control passes in a fixed
' order: event wiring and command-line switches, control layout, player set-up, then two XML
' config files read from a folder shared across versions, then features that depend on those
' settings. App.Config supplies video base paths, connection strings and the SQL instance name.
' User.config supplies display, playback, telestration, cloud and last-used values, with a
' built-in default for most missing keys. Splash-screen text plus Application.DoEvents reports
' progress between the slow steps.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Management
Imports System.Xml
Imports Microsoft.Win32
Imports System.Threading
Imports SYRITRAMessageBox.Messagebox
Imports SYRITRA.Telestration
Imports System.IO
Imports SYRITRAEncryption
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Drawing.Printing
Imports JalnoTra
Imports MXF.MXF
Imports System.Reflection


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Properties"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Later steps read values that earlier steps set, so the order matters. The command-line flags
    ''' must be set before the demo-mode and full-screen blocks near the end, and the preferences
    ''' must be loaded before tablet mode, theme and volume are applied.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Publishes this form through a global before any other set-up, so code that reaches the
        ' main form through gMainForm finds it. Opacity 0 keeps the window invisible while
        ' loading, and this method never restores it.
        gMainForm = Me
        Me.Opacity = 0

        ' Handlers are attached before any search or data load can start, so completion events
        ' raised later are not lost.
        AddHandler mFindVideoClass.FinishedFindVideo, AddressOf FinishedFindVideo

        panelCloudPlaylistDetails.SendToBack()
        panelCloudPlaylistDetails.Visible = False


        'helperCalroMex is a transparent player (on the screen but at size 1,1)
        helperCalroMex.Visible = True
        helperCalroMex.Location = Me.CalroMex.Location
        Me.Controls.Add(helperCalroMex)
        With helperCalroMex
            .Size = New Size(1, 1)
        End With
        helperCalroMex.SendToBack()
        ' The wizard form gets the hidden 1x1 helper player rather than the visible CalroMex, so
        ' the two players can be driven separately.
        ofrmLoadVisionDVRWizard.CalroMex = helperCalroMex

        ' All four GSIS data events (finished, progress for non-play rows, error, finished getting
        ' data) come back to this form.
        AddHandler mGetPlayGSISDataClass.FinishedGetPlayGSISData, AddressOf FinishedGetPlayGSISData
        AddHandler mGetPlayGSISDataClass.UpdateProgressNotAPlay, AddressOf UpdateProgressNotAPlay
        AddHandler mGetPlayGSISDataClass.ErrorGetPlayGSISData, AddressOf ErrorGetPlayGSISData
        AddHandler mGetPlayGSISDataClass.FinishedGettingGSISData, AddressOf FinishedGettingGSISData

        If My.Application.CommandLineArgs.Count > 0 Then
            For Each argument As String In My.Application.CommandLineArgs
                ' The playlist test comes first, so a full path such as
                ' C:\Games\week1.visionplaylist is kept as the start-up playlist and never reaches
                ' the colon branch below.
                If InStr(argument, ".visionplaylist") <> 0 Then
                    sLoadVisionPlaylistOnStartup = argument
                ElseIf InStr(argument, ":") <> 0 Then
                    ' Example: "/KIOSK:300" splits into "/KIOSK" and "300", which turns on demo
                    ' mode with a 300-second timeout, so InitTimer gets 300000 ms. "/KIOSK:abc" is
                    ' not numeric and keeps the 120-second default, 120000 ms. Because the
                    ' argument contains ":", the split always yields at least two parts.
                    Dim ArrDemoMode As String() = argument.Split(":")
                    Dim DemoModeTimeoutSeconds As Integer = 120  '2 minutes default
                    If UCase(ArrDemoMode(0)) = "/KIOSK" Then
                        [Global].gDemoMode = True
                    End If
                    If IsNumeric(ArrDemoMode(1)) Then
                        DemoModeTimeoutSeconds = CInt(ArrDemoMode(1))
                    End If

                    If [Global].gDemoMode = True Then
                        InitTimer(DemoModeTimeoutSeconds * 1000)
                        StartTimer()
                        ' The message filter is added only in demo mode, next to the inactivity
                        ' timer just started.
                        Application.AddMessageFilter(New ppMessageFilter())
                    End If
                ElseIf UCase(argument) = "/FULLSCREENONLY" Then
                    ' The flag is checked and acted on near the end of this method, once the
                    ' player and layout are ready.
                    [Global].gFullScreenOnly = True
                ElseIf UCase(argument) = "/DISABLETAGGING" Then
                    [Global].gDisableTagging = True
                End If
            Next
        End If

        trvExplore.Sorted = True

        [Global].gCurPlayListControl = lvwPlays
        ' The add-to-playlist form shares this form's playlist tree node collection rather than
        ' building its own.
        [Global].gFrmAddToPlaylist.mInitTreeNodes = trvPlaylists.Nodes

        With tabPlayViews
            .Location = New Point(2, 431)
            ' The tab strip is pinned at y = 431 and fills down to just above the status strip.
            ' Example: form height 1000, menu 24, status strip 22 gives 1000 - 24 - 431 - 22 - 7 =
            ' 516 pixels.
            .Height = Me.Height - Me.MainMenuStrip.Height - tabPlayViews.Location.Y - Me.StatusStrip1.Height - 7
        End With
        lblVideoNotFound.Visible = False
        lblVideoNotFoundPath.Visible = False

        'Shrink main window down
        TabControl1.Width = mTabWidthCollapsed
        ' Starts with the side tab control at its collapsed size, and BringToFront below keeps it
        ' and the not-found labels above the player.
        TabControl1.Height = mTabHeightCollapsed

        'Set Z-Order
        lblVideoNotFound.BringToFront()
        lblVideoNotFoundPath.BringToFront()
        TabControl1.BringToFront()

        'Set growing textbox for sidelines notes
        With txtNotes
            ' The notes textbox takes the exact position and size of lblBottomText and is then
            ' sent behind the other controls. It is styled white-on-black, bold Arial 10, to look
            ' like the label text.
            .Location = lblBottomText.Location
            .Font = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)
            .Multiline = True
            .Size = lblBottomText.Size
            .BackColor = Color.Black
            .ForeColor = Color.White
            .BorderStyle = BorderStyle.None
            .SendToBack()
        End With

        mSplashScreen.Progress.Text = "Loading interface devices XML..."
        ' DoEvents lets the splash screen repaint its new progress text before the next slow step
        ' blocks the UI thread. The same pattern repeats before each stage below.
        Application.DoEvents()

        'Get the surface devices:
        If [Global].gInterfaceDevices.Count = 0 Then
            ' Interface devices are loaded only while the global list is empty, so an earlier load
            ' is not duplicated.
            LoadActionsInterfaceDevices()
        End If

        mSplashScreen.Progress.Text = "Loading SYRITRA soft remote..."
        Application.DoEvents()

        'Load Remote
        If mRemoteType = "" Or mRemoteType = "Xbox 360" Then LoadRemote("SYRITRA Remote")

        'Show dll versions
        Try
            mSplashScreen.Progress.Text = "Getting dll versions..."
            Application.DoEvents()
            ' A failure here only shows a warning naming the two player dlls, and start-up
            ' continues.
            [Global].GetDllVersions()
        Catch ex As Exception
            SYRITRAMessageBox.Messagebox.Show("Error verifying dll versions of 'CalroMex.dll' and 'LorleNia.dll'." & ControlChars.NewLine & _
                            "If you're not using the latest versions of these dlls you might experience bad performance.", "Error verifying dll versions", MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
        End Try

        Try

            mSplashScreen.Progress.Text = "Initializing SYRITRA Media Player..."
            Application.DoEvents()

            ' Reserves 21-pixel top and bottom text bands on the player, each drawn in bold Arial
            ' 14.
            CalroMex.BottomSize = 21
            CalroMex.TopSize = 21
            CalroMex.SetTopFont("Arial Bold", 14, True, False, False, False)
            CalroMex.SetBottomFont("Arial Bold", 14, True, False, False, False)
            CalroMex.MaintainVideoAspectRatio = True

            ' One menu entry is added per monitor, numbered from 1. With 2 monitors the entries
            ' are 1 and 2, and with 0 the loop adds nothing. The full-screen monitor preference
            ' below is matched against these numbers.
            mNumMonitors = CalroMex.NumberMonitors
            panMonitors.Text = "Monitors: " & mNumMonitors

            'Load a menu item for each monitor we have
            Dim intMonitorCount As Integer
            For intMonitorCount = 1 To mNumMonitors
                mnuDrpFullScreenMonitor.Items.Add(intMonitorCount)
            Next

            'So we can see it in the program
            LorleNia.Size = New Size(5, 5)

            ' When the player cannot adjust colour level, the brightness menu is disabled and
            ' gBrightnessLevel is left untouched.
            If CalroMex.CanAdjustColorLevel = True Then
                Dim mValue As Integer = 0
                Dim iAbsValue As Integer
                ' mValue is fixed at 0, so the absolute value is 0 and the packed value is -1 * 0
                ' = 0. The player therefore starts at neutral colour level until a saved
                ' BrightnessLevel overrides it.
                iAbsValue = Math.Abs(mValue)
                'The sign will be 1 if a positive value is selected, else -1
                Dim iIntVal As Integer = IIf(mValue > 0, 1, -1) * (iAbsValue * 2 ^ 16 + iAbsValue * 2 ^ 8 + iAbsValue)
                CalroMex.ColorLevel = iIntVal

                'Sync the brightness level
                [Global].gBrightnessLevel = mValue
            Else
                mnuAdjustBrightness.Enabled = False
            End If
        Catch ex As Exception
            ' Any player set-up failure is reported, and loading continues with whatever settings
            ' were applied before the failing line.
            SYRITRAMessageBox.Messagebox.Show("Error initializing SYRITRA Player." & vbLf & vbLf & "Error Details:" & ex.Message, [Global].gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
        End Try

        'Put up an icon to tell the user whether or not the play is tagged
        Dim myAsm As Assembly = Assembly.GetExecutingAssembly()
        ' Manifest resource names are the root namespace plus the file name, so the image must be
        ' embedded under exactly "CalmeTia.PlayTagged.png".
        mOverlayPlayTagged = CType(Bitmap.FromStream(myAsm.GetManifestResourceStream("CalmeTia.PlayTagged.png")), Bitmap)

        ' KeyPreview routes key presses to the form's key handlers before the focused control sees
        ' them.
        Me.KeyPreview = True

        ' Selects the fourth play-type entry by default, so the combo box must hold at least four
        ' items by this point.
        cboPlayType.SelectedIndex = 3

        ' Any exception from here to the end of this Try is reported to the user by the Catch,
        ' and every setting after the failing line is skipped. Examples are a missing "value"
        ' attribute (GetNamedItem returns Nothing), a non-numeric CInt or CBool value, or a failed
        ' Decrypt. The per-key defaults after that point are not applied either, because those
        ' defaults run only when their key is missing.
        Try
            ' Marks the application as loading, and this method never sets it back to False.
            mAppLoading = True

            'Load the user preferences
            mSplashScreen.Progress.Text = "Loading user preferences..."
            Application.DoEvents()

            ' UserAppDataPath ends in a version folder (...\Company\Product\Version). Cutting at
            ' the last path separator gives the product folder with a trailing separator, so these config
            ' files are shared by every version. The outcomes are: neither file present, so copy;
            ' App.Config only, so migrate; User.Config present, so nothing is done here.
            ' File.Exists ignores case on Windows, so "App.Config" and "App.config" name the same
            ' file.
            Dim sTempConfigPath As String = Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar

            'If the user.config file doesn't exist (except in case where App.Config exists but User.Config dosen't since we can migrate those - handled below)
            If Not File.Exists(sTempConfigPath & "App.Config") And Not File.Exists(sTempConfigPath & "User.Config") Then
                ' Called only when neither config file is present in the shared folder.
                CopyUserConfigSettings("CalmeTia", "CalmeTia Cloud")
            ElseIf File.Exists(sTempConfigPath & "App.Config") And Not File.Exists(sTempConfigPath & "User.Config") Then
                MigrateUserConfigSettings()
            End If

            'Process the project App.Config if it exists
            If File.Exists(sTempConfigPath & "App.Config") Then

                Dim xmlDoc As New XmlDocument()
                Dim xNodes As XmlNodeList

                ' With no resolver, loading the config does not fetch external resources such as
                ' DTDs or entities.
                xmlDoc.XmlResolver = Nothing
                xmlDoc.Load(sTempConfigPath & "App.config")
                ' XPath matching is case-sensitive, so the settings element must be named
                ' "appsettings" in lower case exactly as written here.
                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/videoBasePath")
                If xNodes.Count > 0 Then
                    ' The value is a comma-separated list, and each entry may carry "|0" to mark
                    ' it disabled. Example: "D:\Video|0,E:\Clips|1,F:\Old" gives D:\Video
                    ' Disabled, E:\Clips Connected and F:\Old Connected. Any second field other
                    ' than "0" counts as connected.
                    Dim arrBasePath As String() = xNodes(0).Attributes.GetNamedItem("value").Value.Split(",")
                    Dim arrPath As String()
                    Dim BasePath As String

                    'Reset the array (in case we previously loaded user settings)
                    [Global].gArrVideoBasePath.Clear()

                    For Each BasePath In arrBasePath

                        arrPath = BasePath.Split("|")

                        If arrPath.Length < 2 Then
                            [Global].gArrVideoBasePath.Add(New [Global].VideoPath(arrPath(0), [Global].VideoPathState.Connected))
                        Else
                            If arrPath(1) = "0" Then
                                [Global].gArrVideoBasePath.Add(New [Global].VideoPath(arrPath(0), [Global].VideoPathState.Disabled))
                            Else
                                [Global].gArrVideoBasePath.Add(New [Global].VideoPath(arrPath(0), [Global].VideoPathState.Connected))
                            End If
                        End If
                    Next
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/Connections/Connection")
                For Each xNode As XmlNode In xNodes
                    ' Connections whose connStr is an empty string are skipped rather than
                    ' registered.
                    If xNode.Attributes.Item("connStr").Value <> "" Then
                        AddConnStr(xNode.Attributes.Item("ID").Value, xNode.Attributes.Item("connStr").Value)
                    End If
                Next

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/Connections")
                ' The placeholder is inserted only when there is no Connections element at all. An
                ' element that is present but empty inserts nothing.
                If xNodes.Count = 0 Then
                    InsertConnPlaceholder()
                End If

                If Not [Global].gSqlConnsAppConfig.ContainsKey("OfficialDB") Then
                    ' Without an "OfficialDB" connection, the graded-plays search tab is taken off
                    ' the tab control. This check runs only when App.Config exists.
                    Me.TabControl1.TabPages.Remove(Me.tabSearchGradedPlays)
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/SQLExpressInstanceName")

                If xNodes.Count > 0 Then
                    gSQLExpressInstanceName = xNodes(0).Attributes.GetNamedItem("value").Value
                Else
                    ' This default is applied only on the App.Config path here. When there is no
                    ' User.config, it is also set in the defaults branch further down.
                    gSQLExpressInstanceName = "SQLExpress"
                End If

            End If 'App.Config exists


            If CalroMex.VideoHardwareAccelerationAvailable Then
                ' Both decoding options start checked wherever acceleration exists, and
                ' User.config may turn either off below.
                mnuAccelerateH264.Checked = True
                mnuAccelerateMPEG2.Checked = True
            Else
                mnuHardwareAcceleration.Enabled = False
            End If


            'Process the user config
            If File.Exists(sTempConfigPath & "User.config") Then

                Dim xmlDoc As New XmlDocument()
                Dim xNodes As XmlNodeList

                xmlDoc.XmlResolver = Nothing
                xmlDoc.Load(sTempConfigPath & "User.config")

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/MaintainAspectRatio")
                If xNodes.Count > 0 Then
                    ' CBool accepts "True"/"False" text and numeric strings, with 0 meaning False.
                    ' Any other text raises an exception and ends this Try.
                    mnuMaintainAspectRatio.Checked = CBool(xNodes(0).Attributes.GetNamedItem("value").Value)
                    CalroMex.MaintainVideoAspectRatio = mnuMaintainAspectRatio.Checked
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/DisplayTopText")
                If xNodes.Count > 0 Then
                    mnuDisplayTopText.Checked = CBool(xNodes(0).Attributes.GetNamedItem("value").Value)
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/DisplayBottomText")
                If xNodes.Count > 0 Then
                    mnuDisplayBottomText.Checked = CBool(xNodes(0).Attributes.GetNamedItem("value").Value)
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/FullScreenMonitor")
                If xNodes.Count > 0 Then
                    mUserFullScreenMonitor = CInt(xNodes(0).Attributes.GetNamedItem("value").Value)
                    ' The saved monitor is 1-based to match the menu entries. Example: a saved 3
                    ' on a two-monitor machine finds no entry (-1), so the player's current
                    ' monitor plus one is selected instead, while mUserFullScreenMonitor keeps the
                    ' saved 3.
                    Dim selectedIndex As Integer = mnuDrpFullScreenMonitor.FindStringExact(mUserFullScreenMonitor)
                    If selectedIndex <> -1 Then
                        mnuDrpFullScreenMonitor.SelectedIndex = selectedIndex
                    Else
                        selectedIndex = mnuDrpFullScreenMonitor.FindStringExact(CalroMex.FullScreenMonitor + 1)
                        If selectedIndex <> -1 Then
                            mnuDrpFullScreenMonitor.SelectedIndex = selectedIndex
                        End If
                    End If
                Else
                    Dim selectedIndex As Integer
                    ' With no saved monitor, the player's 0-based FullScreenMonitor plus one
                    ' becomes both the selection and the stored preference.
                    selectedIndex = mnuDrpFullScreenMonitor.FindStringExact(CalroMex.FullScreenMonitor + 1)
                    mUserFullScreenMonitor = CalroMex.FullScreenMonitor + 1
                    If selectedIndex <> -1 Then
                        mnuDrpFullScreenMonitor.SelectedIndex = selectedIndex
                    End If
                End If


                ' The saved acceleration flags are applied only when the hardware supports
                ' acceleration, so they cannot re-enable menus that were disabled above.
                If CalroMex.VideoHardwareAccelerationAvailable Then
                    xNodes = xmlDoc.SelectNodes("/configuration/appsettings/AccelerateH264")
                    If xNodes.Count > 0 Then
                        mnuAccelerateH264.Checked = CBool(xNodes(0).Attributes.GetNamedItem("value").Value)
                        CalroMex.AccelerateH264VideoDecoding = mnuAccelerateH264.Checked
                    End If

                    xNodes = xmlDoc.SelectNodes("/configuration/appsettings/AccelerateMPEG2")
                    If xNodes.Count > 0 Then
                        mnuAccelerateMPEG2.Checked = CBool(xNodes(0).Attributes.GetNamedItem("value").Value)
                        CalroMex.AccelerateMpeg2VideoDecoding = mnuAccelerateMPEG2.Checked
                    End If
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/TimeCodeDisplay")
                If xNodes.Count > 0 Then
                    mTimeCodeDisplay = CInt(xNodes(0).Attributes.GetNamedItem("value").Value)
                End If
                ' This runs whether or not the key was found, so a missing key keeps
                ' mTimeCodeDisplay's earlier value. Exactly one of the three time-code menu items
                ' ends up checked, and any value other than Drop or NonDrop selects frame count.
                If mTimeCodeDisplay = enumTimeCodeDisplay.Drop Then
                    mnuDropFrame.Checked = True
                    mnuNonDropFrame.Checked = False
                    mnuFrameCount.Checked = False
                ElseIf mTimeCodeDisplay = enumTimeCodeDisplay.NonDrop Then
                    mnuDropFrame.Checked = False
                    mnuNonDropFrame.Checked = True
                    mnuFrameCount.Checked = False
                Else
                    mnuDropFrame.Checked = False
                    mnuNonDropFrame.Checked = False
                    mnuFrameCount.Checked = True
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/AutoPlay")
                If xNodes.Count > 0 Then
                    mnuAutoPlay.Checked = CBool(xNodes(0).Attributes.GetNamedItem("value").Value)
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/GammaCorrection")
                If xNodes.Count > 0 Then
                    mnuGammaCorrection.Checked = CBool(xNodes(0).Attributes.GetNamedItem("value").Value)
                    CalroMex.GammaCorrection = mnuGammaCorrection.Checked
                End If

                'Load the status of dual monitor video
                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/DualMonitorClone")
                If xNodes.Count > 0 Then
                    mnuDualVideo.Checked = CBool(xNodes(0).Attributes.GetNamedItem("value").Value)
                    CalroMex.DualVideoEnabled = mnuDualVideo.Checked
                End If

                'Get the brightness level preference
                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/BrightnessLevel")
                If xNodes.Count > 0 Then
                    ' Same packing as in the player set-up, applied to the saved level. Example: 3
                    ' gives 3*65536 + 3*256 + 3 = 197379. -2 gives -(131072 + 512 + 2) = -131586.
                    [Global].gBrightnessLevel = CInt(xNodes(0).Attributes.GetNamedItem("value").Value)
                    Dim iAbsValue As Integer
                    iAbsValue = Math.Abs([Global].gBrightnessLevel)
                    'The sign will be 1 if a positive value is selected, else -1
                    Dim iIntVal As Integer = IIf([Global].gBrightnessLevel > 0, 1, -1) * (iAbsValue * 2 ^ 16 + iAbsValue * 2 ^ 8 + iAbsValue)
                    CalroMex.ColorLevel = iIntVal
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/CaptureToClipboard")
                If xNodes.Count > 0 Then
                    mnuCaptureToClipboard.Checked = CBool(xNodes(0).Attributes.GetNamedItem("value").Value)
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/CaptureFramePath")
                If xNodes.Count > 0 Then
                    gCaptureFramePath = xNodes(0).Attributes.GetNamedItem("value").Value
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/PresenterIPAddress")
                If xNodes.Count > 0 Then
                    gLastPresenterIPAddress = xNodes(0).Attributes.GetNamedItem("value").Value
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/Preferences/Playlists/PlayTagging")
                If xNodes.Count > 0 Then
                    ' These Preferences keys each fall back to a fixed default when the node is
                    ' absent, and the same values are repeated in the no-User.config branch below.
                    gPreferencesPlaylistsPlayTagging = CInt(xNodes(0).Attributes.GetNamedItem("value").Value)
                Else
                    gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.AllVideoClips
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/Preferences/Playlists/PromptForComments")
                If xNodes.Count > 0 Then
                    gPreferencesPlaylistsPromptForComments = CBool(xNodes(0).Attributes.GetNamedItem("value").Value)
                Else
                    gPreferencesPlaylistsPromptForComments = True
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/Preferences/SpeedJumping/Seconds")
                If xNodes.Count > 0 Then
                    gSpeedJumpingSeconds = CDbl(xNodes(0).Attributes.GetNamedItem("value").Value)
                Else
                    gSpeedJumpingSeconds = 30
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/Preferences/Video/SecondsBeforeBallsnap")
                If xNodes.Count > 0 Then
                    gSecondsBeforeBallsnap = CInt(xNodes(0).Attributes.GetNamedItem("value").Value)
                Else
                    gSecondsBeforeBallsnap = 5
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/Preferences/UserInterface/Theme")
                If xNodes.Count > 0 Then
                    Dim Theme As Integer = CInt(xNodes(0).Attributes.GetNamedItem("value").Value)
                    ' Only a Theme of 1 selects the old UI. Any other saved value leaves gOldUI as
                    ' it was instead of forcing False.
                    If Theme = 1 Then gOldUI = True
                Else
                    gOldUI = False  'Default to modern
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/Preferences/UserInterface/AltColorsPlaylistItems")
                If xNodes.Count > 0 Then
                    gAltColorsPlaylistItems = CBool(xNodes(0).Attributes.GetNamedItem("value").Value)
                Else
                    gAltColorsPlaylistItems = True
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/Preferences/UserInterface/TabletModeOption")
                If xNodes.Count > 0 Then
                    gTabletModeOption = CInt(xNodes(0).Attributes.GetNamedItem("value").Value)
                Else
                    gTabletModeOption = eTabletModeOptions.AutoSelect
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/Preferences/UserInterface/TabletModeControllerPosition")
                If xNodes.Count > 0 Then
                    gTabletModeControllerPosition = CInt(xNodes(0).Attributes.GetNamedItem("value").Value)
                Else
                    gTabletModeControllerPosition = eTabletModeControllerPositions.Left
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/Preferences/Messaging/HTTPListenerPort")
                If xNodes.Count > 0 Then
                    gHTTPListenerPort = CInt(xNodes(0).Attributes.GetNamedItem("value").Value)
                Else
                    ' When the key is missing, the default port is 8345.
                    gHTTPListenerPort = 8345
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/Preferences/Cloud/CloudEnabled")
                If xNodes.Count > 0 Then
                    gCloudEnabled = CBool(xNodes(0).Attributes.GetNamedItem("value").Value)
                Else
                    gCloudEnabled = False
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/Preferences/Cloud/CloudServiceURL")
                If xNodes.Count > 0 Then
                    gCloudServiceURL = xNodes(0).Attributes.GetNamedItem("value").Value
                Else
                    gCloudServiceURL = "https://cloud.example/WCFMediaOrganizerService/WCFMediaOrganizerService.MediaOrganizerService.svc"
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/Preferences/Cloud/CloudUsername")
                If xNodes.Count > 0 Then
                    ' The username is stored encrypted and decrypted on load. A failed Decrypt
                    ' ends this Try, skipping every later key.
                    gCloudusername = gSYRITRAEncryption.Decrypt(xNodes(0).Attributes.GetNamedItem("value").Value)
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/SoftwareUpdates/Enabled")
                If xNodes.Count > 0 Then
                    gSoftwareUpdatesEnabled = CBool(xNodes(0).Attributes.GetNamedItem("value").Value)
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/SoftwareUpdates/VersionURL")
                If xNodes.Count > 0 Then
                    gSoftwareUpdatesVersionURL = xNodes(0).Attributes.GetNamedItem("value").Value
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/SoftwareUpdates/DownloadBaseURL")
                If xNodes.Count > 0 Then
                    gSoftwareUpdatesDownloadBaseURL = xNodes(0).Attributes.GetNamedItem("value").Value
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/TaggingShortcuts/TaggingShortcut")
                If xNodes.Count > 0 Then
                    Dim shortcut As TaggingShortcut
                    For Each xNode As XmlNode In xNodes
                        ' Each shortcut needs Shortcut, Name and a numeric MediaItemID attribute.
                        ' Shortcuts are appended to gTaggingShortcuts without clearing it first.
                        shortcut = New TaggingShortcut(xNode.Attributes("Shortcut").Value, _
                                                       xNode.Attributes("Name").Value, _
                                                       CInt(xNode.Attributes("MediaItemID").Value))
                        gTaggingShortcuts.Items.Add(shortcut)
                    Next
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/ExtractVideoClipsPath")
                If xNodes.Count > 0 Then
                    gExtractVideoClipsPath = xNodes(0).Attributes.GetNamedItem("value").Value
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/ExtractFilenamePattern")
                If xNodes.Count > 0 Then
                    gExtractFilenamePattern = xNodes(0).Attributes.GetNamedItem("value").Value
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/TelestrationColor")
                If xNodes.Count > 0 Then
                    ' A colour picked in the colour dialog has no name: its saved Name is its ARGB in hex.
                    gTelestrationColor = Color.FromName(xNodes(0).Attributes.GetNamedItem("value").Value)
                    ' FromName returns a colour that is not a known colour for unrecognised names,
                    ' and the text is then parsed as ARGB hex. Example: "Red" stays red, while
                    ' "ff00ff00" becomes Int32 -16711936, which is opaque green.
                    If Not gTelestrationColor.IsKnownColor Then gTelestrationColor = Color.FromArgb(Convert.ToInt32(xNodes(0).Attributes.GetNamedItem("value").Value, 16))
                Else
                    gTelestrationColor = Color.Yellow
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/TelestrationSize")
                If xNodes.Count > 0 Then
                    ' Assigned straight from the attribute text, so it relies on implicit
                    ' conversion to the variable's type.
                    gTelestrationSize = xNodes(0).Attributes.GetNamedItem("value").Value
                Else
                    gTelestrationSize = 5
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/TelestrationTool")
                If xNodes.Count > 0 Then
                    gTelestrationTool = CInt(xNodes(0).Attributes.GetNamedItem("value").Value)
                Else
                    gTelestrationTool = DrawFlags.Arrow
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/LastLoadedPlaylist")
                If xNodes.Count > 0 Then
                    gLastLoadedPlaylist = xNodes(0).Attributes.GetNamedItem("value").Value
                Else
                    ' Both last-playlist values default to -1 when their keys are missing.
                    gLastLoadedPlaylist = -1
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/LastAddedToPlaylist")
                If xNodes.Count > 0 Then
                    gLastAddedToPlaylist = xNodes(0).Attributes.GetNamedItem("value").Value
                Else
                    gLastAddedToPlaylist = -1
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/LastExploreTabFolder")
                If xNodes.Count > 0 Then
                    gLastExploreTabFolder = xNodes(0).Attributes.GetNamedItem("value").Value
                Else
                    gLastExploreTabFolder = ""
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/LastUserAnnotations")
                If xNodes.Count > 0 Then
                    gLastUserAnnotations = xNodes(0).Attributes.GetNamedItem("value").Value
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/VideoVolume")
                If xNodes.Count > 0 Then
                    gVideoVolume = xNodes(0).Attributes.GetNamedItem("value").Value
                Else
                    gVideoVolume = 100
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/VideoVolumeMuted")
                If xNodes.Count > 0 Then
                    gVideoVolumeMuted = xNodes(0).Attributes.GetNamedItem("value").Value
                Else
                    gVideoVolumeMuted = False
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/League")
                If xNodes.Count > 0 Then
                    gLeague = xNodes(0).Attributes.GetNamedItem("value").Value
                Else
                    gLeague = "SYRITRA"
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/LeagueSearch")
                If xNodes.Count > 0 Then
                    gLeagueSearch = xNodes(0).Attributes.GetNamedItem("value").Value
                Else
                    gLeagueSearch = "SYRITRA"
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/Season")
                If xNodes.Count > 0 Then
                    mLoadSeason = xNodes(0).Attributes.GetNamedItem("value").Value
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/SeasonType")
                If xNodes.Count > 0 Then
                    mLoadSeasonType = xNodes(0).Attributes.GetNamedItem("value").Value
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/Week")
                If xNodes.Count > 0 Then
                    mLoadWeek = xNodes(0).Attributes.GetNamedItem("value").Value
                End If

                xNodes = xmlDoc.SelectNodes("/configuration/appsettings/ViewExplore")
                If xNodes.Count > 0 Then
                    ' The saved text is converted implicitly to an index. A value outside the
                    ' combo box's range throws and ends this Try.
                    cboViewExplore.SelectedIndex = xNodes(0).Attributes.GetNamedItem("value").Value
                End If

                ' Drops the references to the parsed document and node list once every key has
                ' been read.
                xmlDoc = Nothing
                xNodes = Nothing
            Else
                'Run the code that sets the specific monitor to full screen if we haven't set that yet
                Dim selectedIndex As Integer
                ' Without a User.config, the monitor selection and every default set per key in
                ' the branch above are applied here in one block.
                selectedIndex = mnuDrpFullScreenMonitor.FindStringExact(CalroMex.FullScreenMonitor + 1)
                mUserFullScreenMonitor = CalroMex.FullScreenMonitor + 1
                If selectedIndex <> -1 Then
                    mnuDrpFullScreenMonitor.SelectedIndex = selectedIndex
                End If

                'Set certain defaults:
                mTimeCodeDisplay = enumTimeCodeDisplay.Drop
                mnuDropFrame.Checked = True
                mnuNonDropFrame.Checked = False
                mnuFrameCount.Checked = False

                gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.AllVideoClips
                gPreferencesPlaylistsPromptForComments = True
                gSpeedJumpingSeconds = 30
                gSecondsBeforeBallsnap = 5
                gTelestrationColor = Color.Yellow
                gTelestrationSize = 5
                gTelestrationTool = DrawFlags.Arrow
                gLastLoadedPlaylist = -1
                gLastAddedToPlaylist = -1
                gLeague = "SYRITRA"
                gLeagueSearch = "SYRITRA"
                gVideoVolume = 100
                gVideoVolumeMuted = False
                gHTTPListenerPort = 8345
                gCloudServiceURL = "https://cloud.example/WCFMediaOrganizerService/WCFMediaOrganizerService.MediaOrganizerService.svc"
                gSQLExpressInstanceName = "SQLExpress"

            End If
        Catch ex As Exception
            SYRITRAMessageBox.Messagebox.Show("Error loading user preferences. Some settings may not have been applied." & vbLf & vbLf & "Error Details:" & ex.Message, [Global].gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
        End Try


        ' The update check runs on a separate thread so Load is not blocked.
        ' gSoftwareUpdatesEnabled is read only from User.config in this method.
        If gSoftwareUpdatesEnabled = True Then
            Dim updateThread As New Thread(AddressOf checkForUpdates)
            updateThread.Start()
        End If

        'Do we turn on tablet mode now?
        If (gIsMultiTouchReady And gTabletModeOption = eTabletModeOptions.AutoSelect) Or gTabletModeOption = eTabletModeOptions.AlwaysTablet Then
            mnuTabletMode.PerformClick()
        End If

        If gOldUI Then
            ' The old UI takes its styling from SetOldUI. The modern path sets owner-drawn list
            ' items, a grey status label and the shared menu renderer instead.
            SetOldUI()
        Else
            Me.lstPlayersPP.DrawMode = DrawMode.OwnerDrawVariable
            Me.lblFindStatus.BackColor = Color.FromArgb(93, 93, 93)
            ToolStripManager.Renderer = mMainMenuRenderer
        End If

        If Not gCalroMexInitialized Then
            ' The tab control stays disabled if the player was not initialised, keeping its pages
            ' out of use.
            TabControl1.Enabled = False
        End If

        If gVideoVolumeMuted Then
            CalroMex.AudioEnabled = False
            ' The current button image is disposed before it is replaced, so its bitmap is
            ' released, and the muted icon differs by theme.
            btnVolumeMute.Image.Dispose()
            If gOldUI Then
                btnVolumeMute.FlatStyle = FlatStyle.Standard
                btnVolumeMute.Image = Bitmap.FromStream(Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.VolumeMuted.png"))
            Else
                btnVolumeMute.Image = Bitmap.FromStream(Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.VolumeMutedWhite.png"))
            End If

            ToolTip1.SetToolTip(btnVolumeMute, "Unmute Video")
        Else
            ' Unmuted, the saved volume goes to the player. Only the old UI swaps the button
            ' image, and the modern UI keeps its designer image.
            CalroMex.Volume = gVideoVolume
            If gOldUI Then
                btnVolumeMute.FlatStyle = FlatStyle.Standard
                btnVolumeMute.Image.Dispose()
                btnVolumeMute.Image = Bitmap.FromStream(Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.VolumeUnMuted.png"))
            End If
        End If

        Try
            'Deal with possibly causing an exception because the GUI hasn't fully loaded yet
            mSplashScreen.Progress.Text = "Loading Week tab..."
            Application.DoEvents()

            ' A 1 ms timer defers the rest of page loading until after Load returns and the
            ' message loop runs. Any exception raised while starting it is ignored.
            mTimerFinishPageLoad.Interval = 1
            mTimerFinishPageLoad.Start()

        Catch ex As Exception
        End Try

        'Make the form default the maximum size
        Me.WindowState = FormWindowState.Maximized

        'Start a timer that automatically checks and modifies the video paths every minute
        mTimerCheckVideoPaths.Interval = 60000
        ' The interval is 60000 ms, so video paths are rechecked once a minute from now on.
        mTimerCheckVideoPaths.Start()

        ' The listener hands each received message to LoadPlaysMessageReceived on this form.
        gHTTPListener = New httpListener(AddressOf LoadPlaysMessageReceived)

        mPresentationMode = New PresentationMode(CalroMex)
        ' Presentation mode drives the main player and shares the form's telestration object.
        mPresentationMode.mTelestration = oTelestration

        If gDemoMode Then
            ' Demo mode strips the basic, explore and graded-search tabs, disables every top menu
            ' and hides the control box.
            TabControl1.TabPages.Remove(Me.tabBasic)
            TabControl1.TabPages.Remove(Me.tabExplore)
            TabControl1.TabPages.Remove(Me.tabSearchGradedPlays)
            Me.mnuFile.Enabled = False
            Me.mnuCapture.Enabled = False
            Me.mnuVideo.Enabled = False
            Me.mnuTools.Enabled = False
            Me.mnuHelp.Enabled = False
            ControlBox = False
        End If

        If gFullScreenOnly Then
            ' The flag is cleared only for the VideoFull call and then set back, so the
            ' full-screen-only setting stays on for the rest of the session.
            gFullScreenOnly = False
            VideoFull()
            gFullScreenOnly = True
        End If

        If sLoadVisionPlaylistOnStartup <> "" Then
            ' The playlist named on the command line is loaded last, once settings, player and
            ' timers are all in place.
            LoadVisionPlaylist(sLoadVisionPlaylistOnStartup)
        End If

    End Sub

#End Region

End Class
