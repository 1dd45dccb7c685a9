' Loads the main form's startup state. It tunes the video player control, finds a per-user
' settings folder, seeds or migrates that folder's App.config and User.config, and copies their
' values into menus, the play selector and module-level globals. App.config supplies video base
' paths and connection strings, and User.config supplies preferences, with each missing entry
' falling back to a fixed default. The executable's own app settings can then override cloud
' video, debug tracing and update addresses. Later steps consume globals set earlier: the download
' service starts only after its flag is read, and volume, API addresses and the update thread come
' last. The final step arms a one-millisecond timer that carries on loading after this method
' returns.
Imports System.Configuration
Imports System.Drawing.Printing
Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Xml

Imports AxCalroMex.AxCalroMexAx
Imports CloudDownloadService
Imports NFLDownloadFileAsync
Imports CalmeTia.Models
Imports SYRITRA.Telestration
Imports Telerik.WinControls
Imports Telerik.WinControls.Data
Imports Telerik.WinControls.UI
Imports VB = Microsoft.VisualBasic
Imports System.Net.Http
Imports CalmeTia.CalmeTiaAnywhere

Partial Public Class frmMain
    Inherits Form
    Implements ISubscriber

#Region "Methods"

    ''' <summary>
    ''' Runs on the UI thread during startup. Nearly all the work sits in one outer Try whose Catch
    ''' only writes the message to the console. A bad value therefore stops the reading at that
    ''' point, while the steps after End Try still run with whatever globals were set so far. Two
    ''' inner Trys isolate the version check and the player setup, so their failures show a message
    ''' box and loading continues.
    ''' </summary>
    Private Sub LoadDefaults()
        Try
            Models.SYRITRALogging.Debug("frmMain: Loading defaults", Nothing)

            ' With AutoFlush on, every Trace write is flushed at once, so lines reach the file
            ' listener added later in debug mode even if the program ends abruptly.
            Trace.AutoFlush = True

            Try
                SplashScreen.Progress.Text = "Getting dll versions..."
                ' The splash label only repaints if pending window messages are processed, and
                ' DoEvents does that while this method keeps the UI thread busy.
                Application.DoEvents()

                ' A failure here is reported as a warning about the two libraries' versions and
                ' does not stop startup.
                GetDllVersions()

            Catch ex As Exception
                RadMessageBox.Show("Error verifying dll versions of 'CalroMex.dll' and 'LorleNia.dll'." & vbCrLf & "If you're not using the latest versions of these dlls you might experience bad performance.", "Error verifying dll versions", MessageBoxButtons.OK, RadMessageIcon.Error)
            End Try
            Models.SYRITRALogging.Debug("frmMain: Initializing video player settings", Nothing)

            Try
                SplashScreen.Progress.Text = "Initializing NFL Media Player..."
                Application.DoEvents()

                ' Band sizes and fonts are set before any saved display-text preference is read,
                ' so the later DisplayTopText and DisplayBottomText settings only switch these
                ' bands on or off.
                ucPlaySelector.CalroMex.BottomSize = 21
                ucPlaySelector.CalroMex.TopSize = 21

                ucPlaySelector.CalroMex.SetTopFont("Arial Bold", 14, True, False, False, False)
                ucPlaySelector.CalroMex.SetBottomFont("Arial Bold", 14, True, False, False, False)

                ucPlaySelector.CalroMex.MaintainVideoAspectRatio = True

                ucPlaySelector.LorleNia.Size = New System.Drawing.Size(5, 5)

                Dim brightness As Integer
                Dim absBrightness As Integer

                ' When the player cannot change colour level, the brightness menu is disabled and
                ' gBrightnessLevel is left untouched; otherwise the level starts at zero.
                If Not ucPlaySelector.CalroMex.CanAdjustColorLevel Then
                    rmnuAdjustBrightness.Enabled = False
                Else
                    brightness = 0
                    absBrightness = Math.Abs(brightness)
                    ' The magnitude is copied into three byte positions by multiplying by 65536,
                    ' 256 and 1, which is 65793 in total, and the sign is applied afterwards. Here
                    ' brightness is 0, so ColorLevel is 0. A level of 2 would give 2 × 65793 =
                    ' 131586, and a level of -3 would give -197379. Magnitudes up to 255 keep each
                    ' byte within range.
                    ucPlaySelector.CalroMex.ColorLevel = (IIf(brightness > 0, 1, -1)) * ((absBrightness * 65536.0#) + (absBrightness * 256.0#) + absBrightness)

                    ' Records the level just applied; a saved BrightnessLevel read from
                    ' User.config later replaces both this value and the player's colour level.
                    gBrightnessLevel = brightness

                End If
            Catch ex As Exception
                RadMessageBox.Show("Error initializing NFL Player." & vbLf & vbLf & "Error Details:" & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            End Try
            Models.SYRITRALogging.Debug("frmMain: Retrieving data from config file", Nothing)

            Dim sUserAppData As String
            ' Application.UserAppDataPath ends in a folder for the running version. Cutting at the
            ' last path separator keeps its parent folder plus a trailing separator, so App.config and
            ' User.config are shared by every version of the program.
            sUserAppData = Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar
            Dim oConfigDoc As XmlDocument
            Dim oConfigNode As XmlNodeList
            SplashScreen.Progress.Text = "Loading user preferences..."
            Application.DoEvents()
            ' There are three cases. If neither file exists, this is a first run: settings are
            ' copied from the names passed and the video paths are seeded. If only App.config
            ' exists, its settings are migrated into User.config. If User.config already exists,
            ' nothing is copied.
            If (Not File.Exists(sUserAppData & "App.config")) And (Not File.Exists(sUserAppData & "User.config")) Then
                ' On a first run, settings are copied through [Global].CopyUserConfigSettings with
                ' the two names passed. App.config is only parsed below if that copy actually
                ' produced one.
                [Global].CopyUserConfigSettings("CalmeTia", "CalmeTia Cloud")
                If File.Exists(sUserAppData & "App.config") Then
                    'Copy video base path value
                    oConfigDoc = New XmlDocument
                    oConfigDoc.Load(sUserAppData & "App.config")
                    oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/videoBasePath")
                    If oConfigNode.Count > 0 Then
                        Dim splits() As String
                        Dim split As String
                        ' The value is a comma-separated list of entries, each a path optionally
                        ' followed by "|" and a flag. A flag of "0" marks the path Disabled, and
                        ' any other flag or no flag marks it Connected. For example,
                        ' "D:\Video|1,E:\Clips|0,F:\Old" gives D Connected, E Disabled and F
                        ' Connected, in that order. The list is cleared first, so entries are
                        ' never merged with earlier ones.
                        Dim oldestFirst() As String = oConfigNode(0).Attributes.GetNamedItem("value").Value.Split(",")
                        gArrVideoBasePath.Clear()

                        For Each split In oldestFirst
                            splits = split.Split("|")
                            ' Split always returns at least one element, so splits(0) exists even
                            ' for an empty entry; a trailing comma therefore adds a Connected path
                            ' with empty text.
                            If splits.Length < 2 Then
                                gArrVideoBasePath.Add(New VideoPath(splits(0), VideoPathState.Connected))

                            Else
                                If splits(1) = "0" Then
                                    gArrVideoBasePath.Add(New VideoPath(splits(0), VideoPathState.Disabled))

                                Else
                                    gArrVideoBasePath.Add(New VideoPath(splits(0), VideoPathState.Connected))

                                End If
                            End If
                        Next
                    End If
                End If

                oConfigDoc = Nothing
                oConfigNode = Nothing

                ' When cloud video is on at a first run, any existing entry for the fixed cloud
                ' folder is removed and a fresh Connected one is appended, so the folder appears
                ' once and last. The loop exits right after Remove, because continuing a For Each
                ' over a list that has just changed would throw.
                If gCloudVideoEnabled = True Then
                    For Each existingPath As VideoPath In gArrVideoBasePath
                        If existingPath.Path = "C:\Media\Cloud" Then
                            gArrVideoBasePath.Remove(existingPath)
                            Exit For
                        End If
                    Next

                    ' Inserting at Count appends at the end. SaveVideoPaths persists the new list
                    ' before the download path and cloud flag are recorded.
                    gArrVideoBasePath.Insert(gArrVideoBasePath.Count, New VideoPath("C:\Media\Cloud", VideoPathState.Connected))
                    [Global].SaveVideoPaths()

                    gCloudVideoDownloadPath = "C:\Media"

                    ' Both values go into the Preferences/Cloud section of User.config, which is
                    ' where the CloudVideoEnabled and CloudVideoDownloadPath reads further down
                    ' look for them.
                    InsertConfigValue("CloudVideoEnabled", gCloudVideoEnabled, "User.config", "Preferences/Cloud")
                    InsertConfigValue("CloudVideoDownloadPath", gCloudVideoDownloadPath, "User.config", "Preferences/Cloud")

                End If

            ElseIf File.Exists(sUserAppData & "App.config") And (Not File.Exists(sUserAppData & "User.config")) Then
                ' With only App.config present, its settings move into User.config through
                ' [Global].MigrateUserConfigSettings. If App.config is still there afterwards, the
                ' branch below reads it too.
                [Global].MigrateUserConfigSettings()

            End If
            ' Runs on every start after the first-run or migration step, so App.config as it
            ' stands then is the source of video paths and connection strings.
            If File.Exists(sUserAppData & "App.config") Then
                'Copy video base path value
                oConfigDoc = New XmlDocument
                oConfigDoc.Load(sUserAppData & "App.config")
                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/videoBasePath")
                If oConfigNode.Count > 0 Then
                    Dim splits() As String
                    Dim split As String
                    ' Same parsing as in the first-run branch; it runs on every start that finds
                    ' App.config, so on a first run the list is rebuilt from the same file again.
                    Dim oldestFirst() As String = oConfigNode(0).Attributes.GetNamedItem("value").Value.Split(",")
                    gArrVideoBasePath.Clear()

                    For Each split In oldestFirst
                        splits = split.Split("|")
                        If splits.Length < 2 Then
                            gArrVideoBasePath.Add(New VideoPath(splits(0), VideoPathState.Connected))

                        Else
                            If splits(1) = "0" Then
                                gArrVideoBasePath.Add(New VideoPath(splits(0), VideoPathState.Disabled))

                            Else
                                gArrVideoBasePath.Add(New VideoPath(splits(0), VideoPathState.Connected))

                            End If
                        End If
                    Next
                End If

                ' If the first entry is the cloud folder under the current download path, it is
                ' moved to the end and saved, keeping the cloud folder behind the local paths.
                ' With a download path of C:\Media, the compared path is C:\Media\Cloud.
                ' gCloudVideoDownloadPath is not yet read from User.config here, so it holds the
                ' first-run value set above or whatever it had before this method.
                If CType(gArrVideoBasePath(0), VideoPath).Path = Path.Combine(gCloudVideoDownloadPath, "Cloud") Then
                    gArrVideoBasePath.RemoveAt(0)
                    gArrVideoBasePath.Insert(gArrVideoBasePath.Count, New VideoPath(Path.Combine(gCloudVideoDownloadPath, "Cloud"), VideoPathState.Connected))
                    [Global].SaveVideoPaths()
                End If


                'Get connection strings
                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Connections/Connection")
                ' Only Connection elements with a non-empty connStr attribute are registered,
                ' keyed by their ID attribute. A Connection lacking either attribute makes
                ' GetNamedItem return Nothing, and the .Value access throws into the outer Catch.
                For Each node As XmlNode In oConfigNode
                    If node.Attributes.GetNamedItem("connStr").Value <> "" Then
                        AddConnStr(node.Attributes.GetNamedItem("ID").Value, node.Attributes.GetNamedItem("connStr").Value)

                    End If
                Next

                'Insert a blank connection if none are saved
                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Connections")
                ' The placeholder is inserted only when no Connections element exists at all; an
                ' existing but empty Connections element adds nothing.
                If oConfigNode.Count = 0 Then
                    InsertConnPlaceholder()
                End If

            Else
                ' Without App.config, the cloud folder is appended, the list saved, and the
                ' download path and flag written to User.config. This matches the first-run
                ' branch, except that no existing entry is removed first.
                If gCloudVideoEnabled = True Then
                    gArrVideoBasePath.Insert(gArrVideoBasePath.Count, New VideoPath("C:\Media\Cloud", VideoPathState.Connected))
                    [Global].SaveVideoPaths()

                    gCloudVideoDownloadPath = "C:\Media"

                    InsertConfigValue("CloudVideoEnabled", gCloudVideoEnabled, "User.config", "Preferences/Cloud")
                    InsertConfigValue("CloudVideoDownloadPath", gCloudVideoDownloadPath, "User.config", "Preferences/Cloud")

                End If

            End If

            ' Both decoding options start checked when hardware acceleration exists. Without it,
            ' the whole acceleration menu is disabled and the saved choices below are never read.
            If ucPlaySelector.MediaPlayer.VideoHardwareAccelerationAvailable Then
                rmnuAccelerateH264Decoding.IsChecked = True
                rmnuAccelerateMPEG2Decoding.IsChecked = True

            Else
                rmnuHardwareAcceleration.Enabled = False

            End If

            ' Each preference is read from /configuration/appsettings/<path> and its value
            ' attribute; XPath is case-sensitive, so element names must match exactly. A missing
            ' element either leaves the target untouched or sets the default in its Else. Values
            ' are strings assigned to Boolean, numeric or enum targets and converted implicitly,
            ' so text that does not convert throws and the outer Catch skips every later
            ' preference.
            If File.Exists(sUserAppData & "User.config") Then
                oConfigDoc = New XmlDocument
                oConfigDoc.Load(sUserAppData & "User.config")
                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/MaintainAspectRatio")
                If oConfigNode.Count > 0 Then
                    ' The menu item receives the converted Boolean and the player is then set from
                    ' the menu, so both agree; the text and auto-play options follow the same
                    ' pattern.
                    rmnuMaintainAspectRatio.IsChecked = oConfigNode(0).Attributes.GetNamedItem("value").Value
                    ucPlaySelector.MaintainAspectRatio = rmnuMaintainAspectRatio.IsChecked()
                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/DisplayTopText")
                If oConfigNode.Count > 0 Then
                    rmnuDisplayTopText.IsChecked = oConfigNode(0).Attributes.GetNamedItem("value").Value
                    ucPlaySelector.DisplayTopText = rmnuDisplayTopText.IsChecked
                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/DisplayBottomText")
                If oConfigNode.Count > 0 Then
                    rmnuDisplayBottomText.IsChecked = oConfigNode(0).Attributes.GetNamedItem("value").Value
                    ucPlaySelector.DisplayBottomText = rmnuDisplayBottomText.IsChecked
                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/FullScreenMonitor")
                If oConfigNode.Count > 0 Then
                    ucPlaySelector.UserFullScreenMonitor = oConfigNode(0).Attributes.GetNamedItem("value").Value
                Else
                    ' Without a saved monitor, the player's current FullScreenMonitor plus one is
                    ' used, so 0 becomes 1. SetMonitorsComboBoxSelection then runs whether or not
                    ' a value was saved.
                    ucPlaySelector.UserFullScreenMonitor = ucPlaySelector.CalroMex.FullScreenMonitor + 1
                End If
                SetMonitorsComboBoxSelection()

                If ucPlaySelector.MediaPlayer.VideoHardwareAccelerationAvailable Then
                    oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/AccelerateH264")
                    If oConfigNode.Count > 0 Then
                        rmnuAccelerateH264Decoding.IsChecked = oConfigNode(0).Attributes.GetNamedItem("value").Value

                    End If

                    oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/AccelerateMPEG2")
                    If oConfigNode.Count > 0 Then
                        rmnuAccelerateMPEG2Decoding.IsChecked = oConfigNode(0).Attributes.GetNamedItem("value").Value
                    End If
                End If

                ' These run whether or not acceleration exists, so the player always receives the
                ' menus' current state.
                ucPlaySelector.AccelerateH264 = rmnuAccelerateH264Decoding.IsChecked
                ucPlaySelector.AccelerateMpeg2 = rmnuAccelerateMPEG2Decoding.IsChecked

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/TimeCodeDisplay")
                If oConfigNode.Count > 0 Then
                    ucPlaySelector.TimeCodeDisplay = oConfigNode(0).Attributes.GetNamedItem("value").Value
                End If

                ' Exactly one time-code menu item ends up checked. Drop, NonDrop, TimecodeLocal
                ' and TimecodeUTC each map to their own item, and any other value checks the
                ' frame-count item. When nothing is saved, the player's current setting decides.
                If ucPlaySelector.TimeCodeDisplay = enumTimeCodeDisplay.Drop Then
                    rmnuDropFrame.IsChecked = True
                    rmnuNonDropFrame.IsChecked = False
                    rmnuFrameCount.IsChecked = False
                    rmnuTimeCodeLocal.IsChecked = False
                    rmnuTimeCodeUtc.IsChecked = False

                ElseIf ucPlaySelector.TimeCodeDisplay = enumTimeCodeDisplay.NonDrop Then
                    rmnuDropFrame.IsChecked = False
                    rmnuNonDropFrame.IsChecked = True
                    rmnuFrameCount.IsChecked = False
                    rmnuTimeCodeLocal.IsChecked = False
                    rmnuTimeCodeUtc.IsChecked = False

                ElseIf ucPlaySelector.TimeCodeDisplay = enumTimeCodeDisplay.TimecodeLocal Then
                    rmnuDropFrame.IsChecked = False
                    rmnuNonDropFrame.IsChecked = False
                    rmnuFrameCount.IsChecked = False
                    rmnuTimeCodeLocal.IsChecked = True
                    rmnuTimeCodeUtc.IsChecked = False

                ElseIf ucPlaySelector.TimeCodeDisplay = enumTimeCodeDisplay.TimecodeUTC Then
                    rmnuDropFrame.IsChecked = False
                    rmnuNonDropFrame.IsChecked = False
                    rmnuFrameCount.IsChecked = False
                    rmnuTimeCodeLocal.IsChecked = False
                    rmnuTimeCodeUtc.IsChecked = True
                Else
                    rmnuDropFrame.IsChecked = False
                    rmnuNonDropFrame.IsChecked = False
                    rmnuFrameCount.IsChecked = True
                    rmnuTimeCodeLocal.IsChecked = False
                    rmnuTimeCodeUtc.IsChecked = False

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/AutoPlay")
                If oConfigNode.Count > 0 Then
                    rmnuAutoPlay.IsChecked = oConfigNode(0).Attributes.GetNamedItem("value").Value
                    ucPlaySelector.AutoPlay = rmnuAutoPlay.IsChecked

                Else
                    ' Auto-play defaults on when the element is missing, both in the menu and on
                    ' the player.
                    rmnuAutoPlay.IsChecked = True
                    ucPlaySelector.AutoPlay = True

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/GammaCorrection")
                If oConfigNode.Count > 0 Then
                    ' Gamma correction goes straight to the media player, with no menu item and no
                    ' default.
                    ucPlaySelector.MediaPlayer.GammaCorrection = oConfigNode(0).Attributes.GetNamedItem("value").Value
                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/DualMonitorClone")
                If oConfigNode.Count > 0 Then
                    rmnuDualMonitorVideoClone.IsChecked = oConfigNode(0).Attributes.GetNamedItem("value").Value
                    ucPlaySelector.DualVideo = rmnuDualMonitorVideoClone.IsChecked
                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/BrightnessLevel")
                If oConfigNode.Count > 0 Then
                    ' Uses the same three-byte encoding as during player setup: a saved level of 1
                    ' gives 65793, -1 gives -65793 and 0 gives 0. The result is written to the
                    ' player even when it cannot adjust colour level.
                    gBrightnessLevel = oConfigNode(0).Attributes.GetNamedItem("value").Value

                    Dim absBrightness As Integer
                    absBrightness = Math.Abs(gBrightnessLevel)
                    Dim colorLevel As Integer = (IIf(gBrightnessLevel > 0, 1, -1)) * ((absBrightness * 65536.0#) + (absBrightness * 256.0#) + absBrightness)
                    ucPlaySelector.CalroMex.ColorLevel = colorLevel

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/AutoUpdateEnabled")
                If oConfigNode.Count > 0 Then
                    ' CBool accepts "True" or "False" text and also numeric text, where 0 becomes
                    ' False and any other number True.
                    gAutoUpdateEnabled = CBool(oConfigNode(0).Attributes.GetNamedItem("value").Value)
                    rmnuAutoUpdate.IsChecked = gAutoUpdateEnabled
                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/CaptureToClipboard")
                If oConfigNode.Count > 0 Then
                    rmnuCopyToClipboard.IsChecked = oConfigNode(0).Attributes.GetNamedItem("value").Value
                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/CaptureFramePath")
                If oConfigNode.Count > 0 Then
                    ' The capture path, presenter address, and the update and extract settings
                    ' below have no fallback, so they keep prior values when absent.
                    gCaptureFramePath = oConfigNode(0).Attributes.GetNamedItem("value").Value
                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/PresenterIPAddress")
                If oConfigNode.Count > 0 Then
                    gLastPresenterIPAddress = oConfigNode(0).Attributes.GetNamedItem("value").Value
                End If

                ' Playlist defaults when missing: tagging covers all video clips, chunks are
                ' excluded and the comment prompt is on.
                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Playlists/PlayTagging")
                If oConfigNode.Count > 0 Then
                    gPreferencesPlaylistsPlayTagging = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.AllVideoClips

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Playlists/IncludeChunks")
                If oConfigNode.Count > 0 Then
                    gPreferencesPlaylistsIncludeChunks = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gPreferencesPlaylistsIncludeChunks = False

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Playlists/PromptForComments")
                If oConfigNode.Count > 0 Then
                    gPreferencesPlaylistsPromptForComments = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gPreferencesPlaylistsPromptForComments = True

                End If

                ' Speed jumping defaults to 30 seconds and the lead before the ball snap to 5
                ' seconds; the branch without User.config uses the same values.
                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/SpeedJumping/Seconds")
                If oConfigNode.Count > 0 Then
                    gSpeedJumpingSeconds = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gSpeedJumpingSeconds = 30

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Video/SecondsBeforeBallsnap")
                If oConfigNode.Count > 0 Then
                    gSecondsBeforeBallsnap = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gSecondsBeforeBallsnap = 5

                End If

                ' Each whole-clip camera angle defaults to shown. The chunk variants default to
                ' hidden, except TV broadcast and All29, which default to shown; the same defaults
                ' appear in the branch without User.config.
                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Video/ShowScoreboardAngle")
                If oConfigNode.Count > 0 Then
                    gShowScoreboardAngle = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gShowScoreboardAngle = True

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Video/ShowSidelineAngle")
                If oConfigNode.Count > 0 Then
                    gShowSidelineAngle = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gShowSidelineAngle = True

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Video/ShowEndzoneAngle")
                If oConfigNode.Count > 0 Then
                    gShowEndzoneAngle = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gShowEndzoneAngle = True

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Video/ShowEndzone2Angle")
                If oConfigNode.Count > 0 Then
                    gShowEndzone2Angle = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gShowEndzone2Angle = True

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Video/ShowTVBroadcastAngle")
                If oConfigNode.Count > 0 Then
                    gShowTVBroadcastAngle = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gShowTVBroadcastAngle = True

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Video/ShowAll29Angle")
                If oConfigNode.Count > 0 Then
                    gShowAll29Angle = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gShowAll29Angle = True

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Video/ShowScoreboardAngleChunks")
                If oConfigNode.Count > 0 Then
                    gShowScoreboardAngleChunks = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gShowScoreboardAngleChunks = False

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Video/ShowSidelineAngleChunks")
                If oConfigNode.Count > 0 Then
                    gShowSidelineAngleChunks = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gShowSidelineAngleChunks = False

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Video/ShowEndzoneAngleChunks")
                If oConfigNode.Count > 0 Then
                    gShowEndzoneAngleChunks = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gShowEndzoneAngleChunks = False

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Video/ShowEndzone2AngleChunks")
                If oConfigNode.Count > 0 Then
                    gShowEndzone2AngleChunks = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gShowEndzone2AngleChunks = False

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Video/ShowTVBroadcastAngleChunks")
                If oConfigNode.Count > 0 Then
                    gShowTVBroadcastAngleChunks = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gShowTVBroadcastAngleChunks = True

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Video/ShowAll29AngleChunks")
                If oConfigNode.Count > 0 Then
                    gShowAll29AngleChunks = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gShowAll29AngleChunks = True

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/UserInterface/Theme")
                If oConfigNode.Count > 0 Then
                    ' Only a theme value of 1 sets gOldUI; any other saved number leaves it as it
                    ' was, and a missing element sets it False. Non-numeric text makes CInt throw.
                    If CInt(oConfigNode(0).Attributes.GetNamedItem("value").Value) = 1 Then
                        gOldUI = True

                    End If

                Else
                    gOldUI = False

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/UserInterface/AltColorsPlaylistItems")
                If oConfigNode.Count > 0 Then
                    ' Alternate playlist colours default on, tablet mode to AutoSelect and the
                    ' controller position to Left.
                    gAltColorsPlaylistItems = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gAltColorsPlaylistItems = True

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/UserInterface/TabletModeOption")
                If oConfigNode.Count > 0 Then
                    gTabletModeOption = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gTabletModeOption = eTabletModeOptions.AutoSelect

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/UserInterface/TabletModeControllerPosition")
                If oConfigNode.Count > 0 Then
                    gTabletModeControllerPosition = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gTabletModeControllerPosition = eTabletModeControllerPositions.Left

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Messaging/HTTPListenerPort")
                If oConfigNode.Count > 0 Then
                    gHTTPListenerPort = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    ' Default listener port when none is saved; it is stored before the listener
                    ' is created near the end of this method.
                    gHTTPListenerPort = 8345

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Cloud/CloudEnabled")
                If oConfigNode.Count > 0 Then
                    ' Both cloud flags default off. CloudVideoEnabled must be settled here, before
                    ' the service-start check below reads it.
                    gCloudEnabled = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gCloudEnabled = False

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Cloud/CloudVideoEnabled")
                If oConfigNode.Count > 0 Then
                    gCloudVideoEnabled = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gCloudVideoEnabled = False

                End If

                Trace.WriteLine("Starting download service")
                Models.SYRITRALogging.Debug("frmMain: Starting cloud download service", Nothing)

                ' The download service receives its protected-files callback and the form as sync
                ' object even when cloud video is off; StartService is called only when the flag
                ' is on.
                CloudDownloadServiceAPI.SetProtectedFilesFunction(AddressOf GetProtectedFilesList)
                CloudDownloadServiceAPI.syncObject = Me

                If gCloudVideoEnabled = True Then
                    CloudDownloadServiceAPI.StartService()

                End If

                Models.SYRITRALogging.Debug("frmMain: Setting up media table", Nothing)
                ' A fresh table of four string columns (name, game key, play ID and progress)
                ' holds download status; progress is stored as text too.
                mediaCenterStatusTable = New DataTable()
                mediaCenterStatusTable.Columns.Add("Name", GetType(String))
                mediaCenterStatusTable.Columns.Add("GameKey", GetType(String))
                mediaCenterStatusTable.Columns.Add("PlayID", GetType(String))
                mediaCenterStatusTable.Columns.Add("Progress", GetType(String))

                Models.SYRITRALogging.Debug("frmMain: Adding cloud donwload service handlers", Nothing)

                ' The list-change, login and close-window events are wired whether or not the
                ' service was started.
                AddHandler CloudDownloadServiceAPI.ItemDownloadListChanged, AddressOf CloudDownloadServiceAPI_ItemDownloadListChanged
                AddHandler CloudDownloadServiceAPI.LoggingIntoOKTA, AddressOf LoginToOKTA
                AddHandler CloudDownloadServiceAPI.CloseOKTAWindow, AddressOf CloseOKTAWindow

                ' Service and API addresses fall back to built-in defaults, the same ones used in
                ' the branch without User.config. The download path has no fallback and keeps any
                ' value set earlier in this method.
                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Cloud/CloudServiceURL")
                If oConfigNode.Count > 0 Then
                    gCloudServiceURL = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gCloudServiceURL = "https://mediaservice.example/WCFMediaOrganizerService/WCFMediaOrganizerService.MediaOrganizerService.svc"

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Cloud/CloudVideoDownloadPath")
                If oConfigNode.Count > 0 Then
                    gCloudVideoDownloadPath = oConfigNode(0).Attributes.GetNamedItem("value").Value
                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Cloud/CloudDataAPIServiceURL")
                If oConfigNode.Count > 0 Then
                    gCloudDataAPIServiceURL = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gCloudDataAPIServiceURL = "https://mediaservice.example/CalmeTiaAnywhere/api/"

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Cloud/CloudDataAPISeasonURL")
                If oConfigNode.Count > 0 Then
                    gCloudDataAPISeasonURL = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gCloudDataAPISeasonURL = "http://gamestats.example/currentweek.xml"

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Preferences/Cloud/CloudVideoQuality")
                If oConfigNode.Count > 0 Then
                    gCloudVideoQuality = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    ' Video quality defaults to Native when not saved.
                    gCloudVideoQuality = eCloudVideoQuality.Native

                End If

                ' Update settings read here can still be overridden by the executable's app
                ' settings further down.
                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/SoftwareUpdates/Enabled")
                If oConfigNode.Count > 0 Then
                    gSoftwareUpdatesEnabled = oConfigNode(0).Attributes.GetNamedItem("value").Value
                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/SoftwareUpdates/VersionURL")
                If oConfigNode.Count > 0 Then
                    gSoftwareUpdatesVersionURL = oConfigNode(0).Attributes.GetNamedItem("value").Value
                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/SoftwareUpdates/DownloadBaseURL")
                If oConfigNode.Count > 0 Then
                    gSoftwareUpdatesDownloadBaseURL = oConfigNode(0).Attributes.GetNamedItem("value").Value
                End If

                ' Each TaggingShortcut element must carry Shortcut, Name and MediaItemID
                ' attributes; a missing one yields Nothing and the constructor line throws into
                ' the outer Catch. Shortcuts are appended to whatever gTaggingShortcuts.Items
                ' already holds.
                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/TaggingShortcuts/TaggingShortcut")
                If oConfigNode.Count > 0 Then
                    For Each taggingShortcutNode As XmlNode In oConfigNode
                        Dim taggingShortcut As New TaggingShortcut(taggingShortcutNode.Attributes("Shortcut").Value, taggingShortcutNode.Attributes("Name").Value, taggingShortcutNode.Attributes("MediaItemID").Value)
                        gTaggingShortcuts.Items.Add(taggingShortcut)

                    Next
                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/ExtractVideoClipsPath")
                If oConfigNode.Count > 0 Then
                    gExtractVideoClipsPath = oConfigNode(0).Attributes.GetNamedItem("value").Value

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/ExtractFilenamePattern")
                If oConfigNode.Count > 0 Then
                    gExtractFilenamePattern = oConfigNode(0).Attributes.GetNamedItem("value").Value

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/TelestrationColor")
                If oConfigNode.Count > 0 Then
                    ' A colour picked in the colour dialog has no name: its saved Name is its ARGB in hex.
                    gTelestrationColor = System.Drawing.Color.FromName(oConfigNode(0).Attributes.GetNamedItem("value").Value)
                    ' If FromName did not recognise the text, it is parsed as base-16 ARGB.
                    ' "FF00FF00" gives opaque green, and any alpha of 80 hex or more comes back as
                    ' a negative Int32, which FromArgb accepts.
                    If Not gTelestrationColor.IsKnownColor Then gTelestrationColor = System.Drawing.Color.FromArgb(Convert.ToInt32(oConfigNode(0).Attributes.GetNamedItem("value").Value, 16))

                Else
                    gTelestrationColor = System.Drawing.Color.Yellow

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/TelestrationSize")
                If oConfigNode.Count > 0 Then
                    gTelestrationSize = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    ' Telestration defaults are size 5 with the pen tool, matching the branch
                    ' without User.config.
                    gTelestrationSize = 5

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/TelestrationTool")
                If oConfigNode.Count > 0 Then
                    gTelestrationTool = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gTelestrationTool = DrawFlags.PEN

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/LastLoadedPlaylist")
                If oConfigNode.Count > 0 Then
                    gLastLoadedPlaylist = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    ' Both playlist indexes default to -1 when nothing is saved.
                    gLastLoadedPlaylist = -1

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/LastAddedToPlaylist")
                If oConfigNode.Count > 0 Then
                    gLastAddedToPlaylist = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gLastAddedToPlaylist = -1

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/LastExploreTabFolder")
                If oConfigNode.Count > 0 Then
                    gLastExploreTabFolder = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gLastExploreTabFolder = ""

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/LastUserAnnotations")
                If oConfigNode.Count > 0 Then
                    gLastUserAnnotations = oConfigNode(0).Attributes.GetNamedItem("value").Value
                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/VideoVolume")
                If oConfigNode.Count > 0 Then
                    gVideoVolume = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gVideoVolume = 100

                End If
                ' The volume slider is set here from the saved or default volume; the player
                ' itself receives the volume, together with the mute state, after the outer Try.
                rtbVolume.Value = gVideoVolume

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/VideoVolumeMuted")
                If oConfigNode.Count > 0 Then
                    gVideoVolumeMuted = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gVideoVolumeMuted = False

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/League")
                If oConfigNode.Count > 0 Then
                    gLeague = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    ' League and search league default to the same fixed code.
                    gLeague = "NFL"

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/LeagueSearch")
                If oConfigNode.Count > 0 Then
                    gLeagueSearch = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gLeagueSearch = "NFL"

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Season")
                If oConfigNode.Count > 0 Then
                    ' Season, season type and week have no fallback, so they keep their prior
                    ' values when absent.
                    loadSeason = oConfigNode(0).Attributes.GetNamedItem("value").Value

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/SeasonType")
                If oConfigNode.Count > 0 Then
                    loadSeasonType = oConfigNode(0).Attributes.GetNamedItem("value").Value

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/Week")
                If oConfigNode.Count > 0 Then
                    loadWeek = oConfigNode(0).Attributes.GetNamedItem("value").Value

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/ViewExplore")
                If oConfigNode.Count > 0 Then
                    gViewExploreSelectedIndex = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    ' The explore view index defaults to 0, and startup warnings default to shown.
                    gViewExploreSelectedIndex = 0

                End If

                oConfigNode = oConfigDoc.SelectNodes("/configuration/appsettings/ShowWarningsOnStartup")
                If oConfigNode.Count > 0 Then
                    gShowWarningsOnStartup = oConfigNode(0).Attributes.GetNamedItem("value").Value

                Else
                    gShowWarningsOnStartup = True

                End If

                ' SelectSingleNode returns Nothing when FormPositions is absent, so ParseConfig
                ' may receive Nothing.
                FormPositions.ParseConfig(oConfigDoc.SelectSingleNode("/configuration/appsettings/FormPositions"))

                oConfigDoc = Nothing
                oConfigNode = Nothing

            Else
                'Set default values if no data is in config file.
                ucPlaySelector.TimeCodeDisplay = enumTimeCodeDisplay.Drop
                ' Without User.config, the time-code display is Drop with only that item checked,
                ' and the listed preferences take the same defaults used above for missing
                ' elements. Settings not listed, such as the cloud flags, tablet options and
                ' theme, keep the values they already had.
                rmnuDropFrame.IsChecked = True
                rmnuNonDropFrame.IsChecked = False
                rmnuFrameCount.IsChecked = False
                rmnuTimeCodeLocal.IsChecked = False
                rmnuTimeCodeUtc.IsChecked = False
                gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.AllVideoClips
                gPreferencesPlaylistsPromptForComments = True
                gPreferencesPlaylistsIncludeChunks = False
                gSpeedJumpingSeconds = 30
                gSecondsBeforeBallsnap = 5

                gShowScoreboardAngle = True
                gShowSidelineAngle = True
                gShowEndzoneAngle = True
                gShowEndzone2Angle = True
                gShowTVBroadcastAngle = True
                gShowAll29Angle = True

                gShowScoreboardAngleChunks = False
                gShowSidelineAngleChunks = False
                gShowEndzoneAngleChunks = False
                gShowEndzone2AngleChunks = False
                gShowTVBroadcastAngleChunks = True
                gShowAll29AngleChunks = True

                gTelestrationColor = System.Drawing.Color.Yellow
                gTelestrationSize = 5
                gTelestrationTool = DrawFlags.PEN

                gLastLoadedPlaylist = -1
                gLastAddedToPlaylist = -1

                gLeague = "NFL"
                gLeagueSearch = "NFL"

                gVideoVolume = 100
                gVideoVolumeMuted = False

                gHTTPListenerPort = 8345

                gCloudServiceURL = "https://mediaservice.example/WCFMediaOrganizerService/WCFMediaOrganizerService.MediaOrganizerService.svc"
                gCloudDataAPIServiceURL = "https://mediaservice.example/CalmeTiaAnywhere/api/"
                gCloudDataAPISeasonURL = "http://gamestats.example/currentweek.xml"

                ' Auto-update defaults on here, while with User.config present it keeps its prior
                ' value when the element is missing.
                gAutoUpdateEnabled = True

                rmnuAutoPlay.IsChecked = True
                ucPlaySelector.AutoPlay = rmnuAutoPlay.IsChecked

                rmnuMaintainAspectRatio.IsChecked = True
                ucPlaySelector.MaintainAspectRatio = rmnuMaintainAspectRatio.IsChecked
                rmnuDisplayTopText.IsChecked = True
                ucPlaySelector.DisplayTopText = rmnuDisplayTopText.IsChecked
                rmnuDisplayBottomText.IsChecked = True
                ucPlaySelector.DisplayBottomText = rmnuDisplayBottomText.IsChecked

            End If

            'Add any settings from app.config.
            If ConfigurationManager.AppSettings("CloudVideoEnabled") IsNot Nothing Then
                ' Only the exact text "False" turns cloud video off; the comparison is
                ' case-sensitive. The first list entry matching either the fixed cloud folder or
                ' the cloud folder under the current download path is removed and saved, with Exit
                ' For needed because the list just changed. The flag is then persisted, so the
                ' next start reads it as off.
                If ConfigurationManager.AppSettings("CloudVideoEnabled").ToString() = "False" Then

                    gCloudVideoEnabled = False

                    For Each vp As VideoPath In gArrVideoBasePath
                        If vp.Path = "C:\Media\Cloud" Or vp.Path = Path.Combine(gCloudVideoDownloadPath, "Cloud") Then
                            gArrVideoBasePath.Remove(vp)
                            SaveVideoPaths()
                            Exit For

                        End If
                    Next

                    InsertConfigValue("CloudVideoEnabled", gCloudVideoEnabled, "User.config", "Preferences/Cloud")

                End If
            End If

            If ConfigurationManager.AppSettings("DebugMode") IsNot Nothing Then
                If ConfigurationManager.AppSettings("DebugMode").ToString() = "True" Then
                    ' With DebugMode set to exactly "True", a text listener writing to
                    ' debugfileName is added, so Trace output from here on also goes to that file.
                    Dim lp As New System.Diagnostics.TextWriterTraceListener(debugfileName, "TextWriter")
                    Trace.Listeners.Add(lp)
                End If
            End If

            If ConfigurationManager.AppSettings("SoftwareUpdateBaseURL") IsNot Nothing Then
                If ConfigurationManager.AppSettings("SoftwareUpdateBaseURL").ToString() <> "" Then
                    ' A non-empty base URL enables updates and derives both addresses by plain
                    ' concatenation. A base ending in "/", such as x/, gives x/version.xml, while
                    ' a base without the slash is joined directly to the file name.
                    gSoftwareUpdatesEnabled = True
                    gSoftwareUpdatesDownloadBaseURL = ConfigurationManager.AppSettings("SoftwareUpdateBaseURL").ToString()
                    gSoftwareUpdatesVersionURL = ConfigurationManager.AppSettings("SoftwareUpdateBaseURL").ToString() + "version.xml"
                End If
            End If

        Catch ex As Exception
            ' The message goes only to the console; no dialog is shown and startup continues
            ' below.
            Console.WriteLine(ex.Message)

        End Try

        If gSoftwareUpdatesEnabled = True Then
            ' The update check runs on its own thread so startup is not held up. It starts only if
            ' enabled by User.config or by the app setting above.
            Dim checkUpdatesThread As New Thread(AddressOf checkForUpdates)
            checkUpdatesThread.Start()

        End If

        'Warning colors
        gNotFoundColor = Color.Yellow

        Models.SYRITRALogging.Debug("frmMain: Setting player volume", Nothing)

        ' Volume and mute are applied after the Try, so they take effect even if reading stopped
        ' partway, using the values reached by then.
        ucPlaySelector.MediaPlayer.Volume = gVideoVolume
        If gVideoVolumeMuted Then
            ucPlaySelector.Mute()

        Else
            ucPlaySelector.Unmute()

        End If
        ucStatusBar.IsMuted = gVideoVolumeMuted

        ' The maximum size is capped to the working area of the screen showing the form before
        ' maximizing, so the maximized window stays inside that area.
        Dim wa As Rectangle = System.Windows.Forms.Screen.FromControl(Me).WorkingArea
        MaximumSize = New System.Drawing.Size(wa.Width, wa.Height)
        WindowState = FormWindowState.Maximized

        'updated the warnings
        timerCheckVideoPaths.Interval = 60000
        ' 60000 milliseconds gives one check of the video paths per minute.
        timerCheckVideoPaths.Start()

        Models.SYRITRALogging.Debug("frmMain: Starting HTTP listener", Nothing)
        ' The listener is given LoadPlaysMessageReceived as its callback for incoming messages.
        gHTTPListener = New httpListener(AddressOf LoadPlaysMessageReceived)

        ' Presentation mode wraps the same media player the play selector uses and shares the
        ' form's telestration object.
        presentationMode = New PresentationMode(ucPlaySelector.MediaPlayer)
        presentationMode.mTelestration = telestration

        'get all the warnings
        If gCalroMexInitialized Then
            ' Warnings are gathered on a background thread, and only when gCalroMexInitialized is
            ' set, keeping the UI thread free.
            Dim backgroundThread As New Threading.Thread(AddressOf GetAllWarnings)
            backgroundThread.Start()

        End If

        If (System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.CloudDownload.png") IsNot Nothing) Then
            ' The status text is cleared only when the embedded resource is present in the running
            ' assembly.
            ucStatusBar.MediaCenterStatus = ""
        End If

        ' The data API addresses are pushed out only after all reads and app-setting overrides
        ' have settled.
        CalmeTiaAnywhere.API.ServiceURL = gCloudDataAPIServiceURL
        CalmeTiaAnywhere.API.SeasonUrl = gCloudDataAPISeasonURL

        If gCloudVideoEnabled And gCloudVideoDownloadPath <> "C:\Media" Then
            ' With cloud video on and a download folder other than C:\Media, the service's cleanup
            ' thread is stopped.
            CloudDownloadService.CloudDownloadServiceAPI.KillCleanupThread()
        End If

        Models.SYRITRALogging.Debug("frmMain: Loading Leagues", Nothing)

        Try
            Application.DoEvents()
            ' A one-millisecond timer hands the remaining load work to its tick handler, which
            ' runs once the message loop regains control after this method returns. Any exception
            ' while arming it is ignored.
            mTimerFinishPageLoad.Interval = 1
            mTimerFinishPageLoad.Start()

        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
