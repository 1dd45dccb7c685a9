Option Explicit On
Option Strict Off
Imports SYRITRAMessageBox.Messagebox

Imports System.Xml
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Threading

Imports SYRITRAListenToMicrophoneControl
Imports SYRITRADownloadFileAsync
Imports System.Security.Permissions
Imports SYRITRAEncryption
Imports System.ServiceModel

Imports Microsoft.Office.Interop

Imports System.Runtime.InteropServices.Marshal

Partial Public Class Form1
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Started with a 750 ms interval at the end of LoadMP4FileWithXchange, and only when that load
    ''' added at least one row.
    ''' </summary>
    Private WithEvents mTimerExploreTabMP4File As New System.Windows.Forms.Timer

    ''' <summary>
    ''' Uses mLoadRecordingsPathOnStartup as a one-shot path. It is set by the removable-drive scan
    ''' or by a caller, handed to the wizard, and cleared again after success, cancel or error.
    ''' </summary>
    Private Sub mnuFile_OpenVisionDVRRecording_Click(sender As System.Object, e As EventArgs) Handles mnuFile_OpenVisionDVRRecording.Click
        Try

            ' Any exception while scanning drives is swallowed, so a failed scan falls through to
            ' opening the wizard with the usual path.
            Try

                If mLoadRecordingsPathOnStartup = "" Then

                    For Each Drive As System.IO.DriveInfo In My.Computer.FileSystem.Drives
                        If Drive.DriveType = IO.DriveType.Removable Then
                            If System.IO.Directory.Exists(IO.Path.Combine(Drive.Name, "DCIM")) Then
                                If System.IO.File.Exists(IO.Path.Combine(Drive.Name, "DCIM\Recordings.xml")) Then

                                    Me.ShowCursor()

                                    mLoadRecordingsPathOnStartup = IO.Path.Combine(Drive.Name, "DCIM\Recordings.xml")
                                    ' The click runs this handler again with the found path
                                    ' already set. Exit Sub keeps this outer call from carrying on
                                    ' and opening the wizard a second time.
                                    Call mnuFile_OpenVisionDVRRecording.PerformClick()
                                    Exit Sub
                                End If
                            End If
                        End If
                    Next

                End If

            Catch ex As Exception


            End Try

            ' When the wizard is already on screen, it is reset to its first step and advanced
            ' with Next instead of being shown again, because ShowDialog on a visible form throws.
            If ofrmLoadVisionDVRWizard.Visible Then
                ofrmLoadVisionDVRWizard.txtRecordingsPath.Text = mLoadRecordingsPathOnStartup
                ofrmLoadVisionDVRWizard.mLoadRecordingsOnLoad = True
                ofrmLoadVisionDVRWizard.mSelectedRecording = Nothing
                ofrmLoadVisionDVRWizard.Panel1.BringToFront()
                ' Lets Panel1 repaint in front before the Next click moves the wizard forward.
                System.Windows.Forms.Application.DoEvents()
                ofrmLoadVisionDVRWizard.mCurrentStep = 1
                ofrmLoadVisionDVRWizard.btnBack.Enabled = False
                ofrmLoadVisionDVRWizard.btnNext.Text = "Next"
                ofrmLoadVisionDVRWizard.btnNext.PerformClick()
                Exit Sub
            End If

            ' With no startup path, the wizard starts from the last path the user chose. With one,
            ' it starts from the found file and is told to load it as soon as it opens.
            If mLoadRecordingsPathOnStartup = "" Then
                ofrmLoadVisionDVRWizard.txtRecordingsPath.Text = sRecordingsPath
            Else
                ofrmLoadVisionDVRWizard.txtRecordingsPath.Text = mLoadRecordingsPathOnStartup
                ofrmLoadVisionDVRWizard.mLoadRecordingsOnLoad = True
            End If

            ' On cancel, the one-shot path and the wizard's flags are cleared so the next menu
            ' click begins with a fresh drive scan.
            If ofrmLoadVisionDVRWizard.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then
                mLoadRecordingsPathOnStartup = ""
                ofrmLoadVisionDVRWizard.mLoadRecordingsOnLoad = False
                ofrmLoadVisionDVRWizard.txtRecordingsPath.Text = ""
                Exit Sub
            End If

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            mLoadRecordingsPathOnStartup = ""
            Dim oRecording As RecordingsClass.Recording = ofrmLoadVisionDVRWizard.mSelectedRecording

            ' Remembered so the next plain open of the wizard starts from this path.
            sRecordingsPath = ofrmLoadVisionDVRWizard.txtRecordingsPath.Text

            ' The sorter is removed so rows stay in the order they are added, which matches the
            ' order in which clips are chained below.
            ClearPlays()
            Me.lvwPlays.ListViewItemSorter = Nothing
            Me.CalroMex.ClearMedia()

            ' Injury-tag mode makes one row per tag. Each row has a single open-ended clip
            ' (MarkOut -1) that starts at the tag's MarkIn. The Game is optional here, and without
            ' it the first column stays empty.
            If ofrmLoadVisionDVRWizard.radInjuryTags.Checked Then

                Dim sGame As String = ""

                If Not oRecording.Game Is Nothing Then
                    ' Example: Season "2019", SeasonType "REG", Week 5, visitor "AAA", home "BBB"
                    ' gives "19-REG-5 AAA@BBB".
                    sGame = Strings.Right(oRecording.Game.Season, 2) & "-" & oRecording.Game.SeasonType & "-" & oRecording.Game.Week & " " & oRecording.Game.VisitorClubCode & "@" & oRecording.Game.HomeClubCode
                End If


                For Each tag As TagsClass.Tag In oRecording.Tags

                    Dim oListViewItem As ListViewItem
                    'Adding item in ListView
                    oListViewItem = lvwPlays.Items.Add(sGame)

                    ' Eight blank columns put the tag name in the same column as the play
                    ' description in game mode, followed by the sequence column.
                    oListViewItem.SubItems.Add("")
                    oListViewItem.SubItems.Add("")
                    oListViewItem.SubItems.Add("")
                    oListViewItem.SubItems.Add("")
                    oListViewItem.SubItems.Add("")
                    oListViewItem.SubItems.Add("")
                    oListViewItem.SubItems.Add("")
                    oListViewItem.SubItems.Add("")
                    oListViewItem.SubItems.Add(tag.Name)
                    ' The fixed-width zero-padded text keeps the sequence column ordering like
                    ' numbers when compared as text.
                    oListViewItem.SubItems.Add(Format(0, "000000.000000"))

                    Dim oPlay As Play
                    Dim oVideoClips As VideoClips
                    Dim oVideoClip As VideoClip


                    oVideoClips = New VideoClips
                    oVideoClip = New VideoClip
                    oVideoClip.MarkIn = tag.MarkIn
                    oVideoClip.MarkOut = -1
                    oVideoClip.FileName = System.IO.Path.GetFileNameWithoutExtension(oRecording.CaptureFilePath)
                    oVideoClip.Name = "Media File"
                    oVideoClip.Description = oVideoClip.FileName
                    oVideoClip.RelativePath = oRecording.CaptureFilePath
                    oVideoClip.FullPath = oRecording.CaptureFilePath
                    oVideoClip.Annotations = tag.Name
                    oVideoClips.Add(oVideoClip)

                    ' A tag past the recording's Duration is greyed and loses its paths. Grey rows
                    ' are skipped when the first row is selected at the end.
                    If oVideoClip.MarkIn > oRecording.Duration Then
                        oListViewItem.ForeColor = Drawing.Color.LightSlateGray
                        oVideoClip.RelativePath = ""
                        oVideoClip.FullPath = ""
                    End If


                    ' Tag rows have no game or play identity, so both ids are set to -1.
                    oPlay = New Play
                    oPlay.League = ""
                    oPlay.Gamekey = -1
                    oPlay.PlayId = -1

                    oPlay.VideoClips = oVideoClips

                    'Associating Object i.e. Property Word with ListViewItem object
                    oListViewItem.Tag = oPlay

                Next

            Else

                ' oPlayLast lets each new play close the previous play's clip. lLastPlayMarkOut
                ' holds the last mark-in assigned, and the 30-second fallback builds on it.
                Dim oPlay As Play = Nothing
                Dim oPlayLast As Play = Nothing
                Dim sGame As String = ""

                Dim oVideoClips As VideoClips = Nothing
                Dim oVideoClip As VideoClip = Nothing

                Dim lLastPlayMarkOut As Long = -1

                sGame = Strings.Right(oRecording.Game.Season, 2) & "-" & oRecording.Game.SeasonType & "-" & oRecording.Game.Week & " " & oRecording.Game.VisitorClubCode & "@" & oRecording.Game.HomeClubCode


                ' The capture file is loaded before the loop, so the key-frame arrays read in each
                ' pass describe this file.
                Me.CalroMex.SetCurrentMedia(oRecording.CaptureFilePath, 0, -1)


                For Each oGamePlay As GSISClass.Game.Play In oRecording.Game.Plays

                    Dim nDelta As Double

                    ' Rows for "GAME", "END GAME" and any description containing "END QUARTER" are
                    ' skipped entirely. They never become oPlayLast, so the previous play is
                    ' closed by the next real play.
                    If oGamePlay.PlayDescription = "GAME" Or InStr(oGamePlay.PlayDescription, "END QUARTER") <> 0 Or oGamePlay.PlayDescription = "END GAME" Then
                        Continue For 'go to the next record
                    End If

                    'Create new play object for this play
                    oPlay = New Play


                    oPlay.League = "SYRITRA"
                    oPlay.Gamekey = oRecording.Game.GameKey
                    ' An empty season string is stored as 0.
                    oPlay.Season = IIf(oRecording.Game.Season <> "", oRecording.Game.Season, 0)
                    oPlay.SeasonType = oRecording.Game.SeasonType
                    oPlay.Week = oRecording.Game.Week
                    oPlay.HomeClubName = oRecording.Game.HomeClubName
                    oPlay.VisitClubName = oRecording.Game.VisitorClubName
                    oPlay.HomeclubCode = oRecording.Game.HomeClubCode
                    oPlay.VisitClubCode = oRecording.Game.VisitorClubCode

                    oPlay.PlayId = oGamePlay.PlayID
                    oPlay.Quarter = oGamePlay.Quarter
                    oPlay.ClockTime = oGamePlay.StartTime
                    oPlay.PossessionTeam = oGamePlay.PossessionTeam
                    oPlay.Down = oGamePlay.Down
                    oPlay.YardsToGo = oGamePlay.Distance
                    oPlay.YardLine = oGamePlay.YardLine

                    oPlay.PlayDescription = oGamePlay.PlayDescription
                    oPlay.Sequence = oGamePlay.Sequence

                    Dim oListViewItem As ListViewItem
                    'Adding item in ListView
                    oListViewItem = lvwPlays.Items.Add(sGame.PadRight(19))
                    oListViewItem.SubItems.Add(oPlay.PlayId)
                    ' A "*" marks plays whose id is already a key in mMarkHashTable.
                    If Not mMarkHashTable.ContainsKey(oPlay.PlayId) Then
                        oListViewItem.SubItems.Add("")
                    Else
                        oListViewItem.SubItems.Add("*")
                    End If

                    oListViewItem.SubItems.Add(oPlay.Quarter)
                    oListViewItem.SubItems.Add(oPlay.ClockTime)
                    oListViewItem.SubItems.Add(oPlay.PossessionTeam)
                    ' A down or distance of zero is shown as blank instead of 0.
                    If oPlay.Down = 0 Then
                        oListViewItem.SubItems.Add("")
                    Else
                        oListViewItem.SubItems.Add(oPlay.Down)
                    End If
                    If oPlay.YardsToGo = 0 Then
                        oListViewItem.SubItems.Add("")
                    Else
                        oListViewItem.SubItems.Add(oPlay.YardsToGo)
                    End If
                    oListViewItem.SubItems.Add(oPlay.YardLine)
                    oListViewItem.SubItems.Add(oPlay.PlayDescription)
                    oListViewItem.SubItems.Add(Format(oPlay.Sequence, "000000.000000"))

                    oVideoClips = New VideoClips

                    ' Whole seconds from the recording start to the play's local time of day, or
                    ' -1 when the play has no time of day. Example: start 13:00:00 and play
                    ' 13:05:10 give 310.
                    Dim dblOffsetTime As Long = 0
                    nDelta = 0

                    If oGamePlay.TimeOfDay <> "" Then
                        dblOffsetTime = DateDiff(DateInterval.Second, CDate(oRecording.StartDateTime), CDate(oGamePlay.TimeOfDayLocal))

                        'new code for version 1.6 to align with time of day from the XML
                    Else
                        dblOffsetTime = -1

                    End If

                    ' Only a positive offset produces a delta, so plays at or before the recording
                    ' start leave MarkIn unassigned by this step. Example: 310 with
                    ' gSecondsBeforeBallsnap of 5 gives nDelta 305.
                    If dblOffsetTime > 0 Then
                        'this offset time includes time from the start of the media file which includes pre-roll segments
                        '  we want to subtract out the "gSecondsBeforeBallsnap" number of seconds
                        nDelta = Convert.ToDouble(dblOffsetTime) - gSecondsBeforeBallsnap

                    End If


                    oVideoClip = New VideoClip


                    oVideoClip.Source = "Network"
                    oVideoClip.Orientation = ""

                    Dim sKeyFrameNumbers() As Double
                    Dim iIndex As Integer

                    ' FindIndex returns the first key-frame offset strictly greater than nDelta.
                    ' That index then picks the frame number from the encoded array first, or from
                    ' the display array when the encoded one is empty or too short.
                    sKeyFrameNumbers = Me.CalroMex.KeyFrameOffsetPTS

                    'use encoded key frame numbers

                    iIndex = sKeyFrameNumbers.ToList.FindIndex(Function(ByVal d As Double) d > nDelta)

                    ' The And operator evaluates both sides. If neither frame-number array is long
                    ' enough for iIndex, MarkIn is not set here.
                    If iIndex > -1 And dblOffsetTime > 0 Then

                        If Me.CalroMex.KeyFrameNumbersEncoded.Length <> 0 And iIndex < Me.CalroMex.KeyFrameNumbersEncoded.Length Then


                            oVideoClip.MarkIn = Me.CalroMex.KeyFrameNumbersEncoded(iIndex)

                        ElseIf Me.CalroMex.KeyFrameNumbersDisplay.Length <> 0 And iIndex < Me.CalroMex.KeyFrameNumbersDisplay.Length Then


                            oVideoClip.MarkIn = Me.CalroMex.KeyFrameNumbersDisplay(iIndex)

                        End If

                    Else

                        ' When no key frame lies past nDelta, the mark-in is estimated from
                        ' seconds and frame rate. Example: nDelta 305 at 30 fps gives frame 9150.
                        If dblOffsetTime > 0 Then

                            oVideoClip.MarkIn = CLng(nDelta * oRecording.FrameRate)

                        End If

                    End If

                    ' Left open-ended until the next play sets it.
                    oVideoClip.MarkOut = -1

                    ' The previous play ends one frame before this one starts. Example: a MarkIn
                    ' of 9150 makes the previous MarkOut 9149.
                    If Not oPlayLast Is Nothing Then
                        oPlayLast.VideoClips(0).MarkOut = oVideoClip.MarkIn - 1
                    End If

                    ' A mark-in of zero or past the Duration is replaced by the last mark-in plus
                    ' 30 seconds of frames, once a real earlier mark-in exists. Example: 9150 at
                    ' 30 fps becomes 10050, and the previous MarkOut is rewritten to 10049. While
                    ' lLastPlayMarkOut is still 0 or -1, this fallback does not apply.
                    If (oVideoClip.MarkIn = 0 Or oVideoClip.MarkIn > oRecording.Duration) And lLastPlayMarkOut <> 0 And lLastPlayMarkOut <> -1 Then
                        oVideoClip.MarkIn = lLastPlayMarkOut + (30 * oRecording.FrameRate)
                        lLastPlayMarkOut = oVideoClip.MarkIn

                        If Not oPlayLast Is Nothing Then
                            oPlayLast.VideoClips(0).MarkOut = oVideoClip.MarkIn - 1
                        End If
                    Else
                        lLastPlayMarkOut = oVideoClip.MarkIn
                    End If

                    If Not oPlayLast Is Nothing Then

                        ' If the previous clip now ends before it starts, its start is pulled back
                        ' to 30 seconds before its end. Example: a MarkOut of 8999 at 30 fps gives
                        ' a MarkIn of 8099.
                        If oPlayLast.VideoClips(0).MarkIn > oPlayLast.VideoClips(0).MarkOut Then
                            oPlayLast.VideoClips(0).MarkIn = oPlayLast.VideoClips(0).MarkOut - (30 * oRecording.FrameRate)

                        End If

                    End If

                    oVideoClip.FileName = System.IO.Path.GetFileNameWithoutExtension(oRecording.CaptureFilePath)
                    oVideoClip.LocationMediaItemID = ""
                    oVideoClip.Name = oGamePlay.PossessionTeam & " " & oGamePlay.Down & "-" & oGamePlay.Distance & " " & oGamePlay.YardLine
                    oVideoClip.Description = oGamePlay.PlayDescription
                    oVideoClip.RelativePath = oRecording.CaptureFilePath
                    oVideoClip.FullPath = oRecording.CaptureFilePath

                    ' A mark-in still out of range or zero after the fallback greys the row and
                    ' blanks its paths. The play is still kept and still becomes oPlayLast.
                    If oVideoClip.MarkIn > oRecording.Duration Then
                        oListViewItem.ForeColor = Drawing.Color.LightSlateGray
                        oVideoClip.RelativePath = ""
                        oVideoClip.FullPath = ""
                    End If


                    If oVideoClip.MarkIn = 0 Then
                        oListViewItem.ForeColor = Drawing.Color.LightSlateGray
                        oVideoClip.RelativePath = ""
                        oVideoClip.FullPath = ""

                    End If

                    oVideoClips.Add(oVideoClip)

                    oPlay.VideoClips = oVideoClips

                    'Associating Object i.e. Property Code with ListViewItem object
                    oListViewItem.Tag = oPlay

                    ' Kept so the next play can set this clip's MarkOut.
                    oPlayLast = oPlay

                Next

            End If

            ' The wizard's one-shot load settings are cleared only after the list is fully built.
            ofrmLoadVisionDVRWizard.mLoadRecordingsOnLoad = False
            ofrmLoadVisionDVRWizard.txtRecordingsPath.Text = ""

            gDisableTagging = True

            ResizeLastColumn()

            Me.Cursor = System.Windows.Forms.Cursors.Arrow
            System.Windows.Forms.Application.DoEvents()

            ' Selects and focuses the first row that is not grey. If every row is grey, nothing is
            ' selected.
            If lvwPlays.Items.Count > 0 Then
                For i As Integer = 0 To lvwPlays.Items.Count - 1
                    If lvwPlays.Items(i).ForeColor <> Drawing.Color.LightSlateGray Then
                        lvwPlays.Items(i).Selected = True
                        lvwPlays.Items(i).EnsureVisible()
                        lvwPlays.Focus()
                        lvwPlays.Items(i).Focused = True
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception

            ' Restores the same one-shot state that a cancel restores, so the next attempt starts
            ' clean.
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
            mLoadRecordingsPathOnStartup = ""
            ofrmLoadVisionDVRWizard.mLoadRecordingsOnLoad = False
            ofrmLoadVisionDVRWizard.txtRecordingsPath.Text = ""

            SYRITRAMessageBox.Messagebox.Show("Error opening Vision DVR Recording." & vbCrLf & vbCrLf & "Details: " & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", MsgBoxStyle.ApplicationModal, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Builds one row per Plays/Play node and one clip per Views/View under it. Game-level fields
    ''' always come from the first Games/Game node. A non-empty sRelPath is stored on every clip and
    ''' turns on mTagAvailable.
    ''' </summary>
    Private Sub LoadMP4FileWithXchange(ByVal sFileName As String, ByVal sFileNameXchange As String, Optional ByVal sRelPath As String = "")
        'Version 1.6 code added to account for new history XML
        Try
            Dim oPlay As Play
            Dim oVideoClips As VideoClips
            Dim oVideoClip As VideoClip
            Dim offsetValue As Integer

            Dim xmlDoc As New System.Xml.XmlDocument()
            ' With no resolver, external DTDs and entities referenced by the XML are not fetched
            ' while loading.
            xmlDoc.XmlResolver = Nothing
            Cursor = Cursors.WaitCursor

            Me.CalroMex.ClearMedia()

            ClearPlays()
            bBeganSearch = False
            Me.lvwPlays.ListViewItemSorter = Nothing

            'LOADING XML FROM PLTREE FILE
            xmlDoc.Load(sFileNameXchange)

            Dim xmlNodes As System.Xml.XmlNodeList
            Dim xmlDoc2 As System.Xml.XmlNodeList

            xmlNodes = xmlDoc.SelectNodes("SportsMXFData/Games/Game")
            xmlDoc2 = xmlDoc.SelectNodes("SportsMXFData/Plays/Play")

            Me.CalroMex.SetCurrentMedia(sFileName, 0, -1)
            Do Until Me.CalroMex.CurrentFrameType = Global.CalroMex.FrameType.FrameTypeI Or Me.CalroMex.CurrentFrameType = Global.CalroMex.FrameType.FrameTypeIDR
                Me.CalroMex.Position += 1

                If Me.CalroMex.Position > 150 Then
                    Exit Do
                End If
            Loop

            offsetValue = Me.CalroMex.Position

            'STORING LEAGUE DETAILS IN PLAY PROPERTY
            For Each xmlDoc3 As System.Xml.XmlNode In xmlDoc2

                oPlay = New Play
                oPlay.IsVideoFound = True

                ' A missing LeagueID, or one set to "Unknown", becomes "SYRITRA".
                oPlay.League = If(xmlNodes(0)("LeagueID") IsNot Nothing, xmlNodes(0)("LeagueID").InnerText, "SYRITRA")
                If oPlay.League = "Unknown" Then
                    oPlay.League = "SYRITRA"
                End If

                ' A missing or empty PlayNumber gives 0. Non-numeric text makes CDbl throw, which
                ' ends the whole load through the Catch.
                oPlay.Sequence = If(xmlDoc3("PlayNumber") IsNot Nothing, If(xmlDoc3("PlayNumber").InnerText <> "", CDbl(xmlDoc3("PlayNumber").InnerText), 0), 0)

                ' A GameID that is missing, empty or non-numeric becomes "0" before being
                ' converted into Gamekey.
                oPlay.Gamekey = If(xmlNodes(0)("GameID") IsNot Nothing, If(xmlNodes(0)("GameID").InnerText <> "", If(IsNumeric(xmlNodes(0)("GameID").InnerText), xmlNodes(0)("GameID").InnerText, "0"), "0"), "0")
                oPlay.PlayId = If(xmlDoc3("PlayID") IsNot Nothing, If(xmlDoc3("PlayID").InnerText <> "", CLng(xmlDoc3("PlayID").InnerText), 0), 0)
                oPlay.Quarter = If(xmlDoc3("Quarter") IsNot Nothing, If(xmlDoc3("Quarter").InnerText = "", 0, CShort(xmlDoc3("Quarter").InnerText)), 0)
                oPlay.ClockTime = ""
                oPlay.PossessionTeam = If(xmlDoc3("Possession") IsNot Nothing, xmlDoc3("Possession").InnerText, "")
                ' Down, distance and yard line default to the string "0", which Option Strict Off
                ' converts on assignment.
                oPlay.Down = If(xmlDoc3("Down") IsNot Nothing, If(xmlDoc3("Down").InnerText <> "", xmlDoc3("Down").InnerText, "0"), "0")
                oPlay.YardsToGo = If(xmlDoc3("Distance") IsNot Nothing, If(xmlDoc3("Distance").InnerText <> "", xmlDoc3("Distance").InnerText, "0"), "0")
                oPlay.YardLine = If(xmlDoc3("Yardline") IsNot Nothing, If(xmlDoc3("Yardline").InnerText <> "", xmlDoc3("Yardline").InnerText, "0"), "0")


                oPlay.HomeclubCode = If(xmlNodes(0)("HomeTeam") IsNot Nothing, xmlNodes(0)("HomeTeam").InnerText, "")
                ' The visiting team comes from VisitingTeam, then AwayTeam, and is empty if
                ' neither exists.
                If Not xmlNodes(0)("VisitingTeam") Is Nothing Then
                    oPlay.VisitClubCode = xmlNodes(0)("VisitingTeam").InnerText
                ElseIf Not xmlNodes(0)("AwayTeam") Is Nothing Then
                    oPlay.VisitClubCode = xmlNodes(0)("AwayTeam").InnerText
                Else
                    oPlay.VisitClubCode = ""
                End If

                'Adding item in ListView
                Dim oListViewItem As ListViewItem = lvwPlays.Items.Add(If(xmlNodes(0)("Name") IsNot Nothing, xmlNodes(0)("Name").InnerText, ""))
                ' An empty PlayID text already yields "0". PlayNumber is therefore used only when
                ' the PlayID element is missing altogether.
                Dim sPlayID As String = ""
                If Not xmlDoc3("PlayID") Is Nothing Then
                    sPlayID = If(xmlDoc3("PlayID").InnerText <> "", xmlDoc3("PlayID").InnerText, "0")
                End If
                If sPlayID = "" Then
                    If Not xmlDoc3("PlayNumber") Is Nothing Then
                        sPlayID = If(xmlDoc3("PlayNumber").InnerText <> "", xmlDoc3("PlayNumber").InnerText, "0")
                    End If
                End If

                oListViewItem.SubItems.Add(sPlayID)

                'marked?
                oListViewItem.SubItems.Add("")

                ' Columns follow the game-mode layout. The description column is blank, the
                ' sequence column shows a formatted zero, and four more blank columns follow.
                oListViewItem.SubItems.Add(If(oPlay.Quarter = 0, "", oPlay.Quarter.ToString)) 'Qtr
                oListViewItem.SubItems.Add("")     'ClockTime

                oListViewItem.SubItems.Add(oPlay.PossessionTeam)       'PossesstionTEam

                oListViewItem.SubItems.Add(If(oPlay.Down = 0, "", oPlay.Down.ToString)) 'DOWN
                oListViewItem.SubItems.Add(If(oPlay.YardsToGo = 0, "", oPlay.YardsToGo.ToString)) 'DISTANCETOGO

                oListViewItem.SubItems.Add(If(oPlay.YardLine <> 0, oPlay.YardLine.ToString, ""))
                oListViewItem.SubItems.Add("")

                oListViewItem.SubItems.Add(Format(0.0, "000000.000000"))

                oListViewItem.SubItems.Add("")
                oListViewItem.SubItems.Add("")
                oListViewItem.SubItems.Add("")
                oListViewItem.SubItems.Add("")


                oVideoClips = New VideoClips

                ' CameraView codes SB, SL and EZ map to scoreboard, sideline and endzone clips,
                ' and any other code becomes Network. A View without a CameraView, MarkIn or
                ' Duration element throws and lands in the Catch.
                Dim xmlCameraView As System.Xml.XmlNodeList = xmlDoc3.SelectNodes("Views/View")

                For Each xmlDoc4 As System.Xml.XmlNode In xmlCameraView
                    If xmlDoc4("CameraView").InnerText = "SB" Then

                        oVideoClip = New VideoClip

                        oVideoClip.Source = "CoachScoreboard"
                        'new for version 1.6 to classify camera views
                        oVideoClip.Location = "Scoreboard"

                        ' Example: XML MarkIn 300, Duration 90 and offsetValue 12 give MarkIn 312
                        ' and MarkOut 390, because MarkOut adds Duration to the XML MarkIn without
                        ' offsetValue.
                        oVideoClip.MarkIn = CInt(xmlDoc4("MarkIn").InnerText) + offsetValue
                        oVideoClip.MarkOut = CInt(xmlDoc4("MarkIn").InnerText) + CInt(xmlDoc4("Duration").InnerText)
                        oVideoClip.FileName = System.IO.Path.GetFileName(sFileName)
                        oVideoClip.Name = "Media File"
                        oVideoClip.Description = oListViewItem.Text
                        'use optional rel path to pick up from FindMXFFilesInDir (from exit to playing subs of explorer tab)
                        If sRelPath <> "" Then
                            oVideoClip.RelativePath = sRelPath
                        Else
                            oVideoClip.RelativePath = ""
                        End If
                        oVideoClip.FullPath = sFileName

                        oVideoClips.Add(oVideoClip)

                    ElseIf xmlDoc4("CameraView").InnerText = "SL" Then

                        oVideoClip = New VideoClip

                        oVideoClip.Source = "CoachSideline"
                        'new for version 1.6 to classify camera views
                        oVideoClip.Location = "Sideline"

                        oVideoClip.MarkIn = CInt(xmlDoc4("MarkIn").InnerText) + offsetValue
                        oVideoClip.MarkOut = CInt(xmlDoc4("MarkIn").InnerText) + CInt(xmlDoc4("Duration").InnerText)
                        oVideoClip.FileName = System.IO.Path.GetFileName(sFileName)
                        oVideoClip.Name = "Media File"
                        oVideoClip.Description = oListViewItem.Text
                        'use optional rel path to pick up from FindMXFFilesInDir (from exit to playing subs of explorer tab)
                        If sRelPath <> "" Then
                            oVideoClip.RelativePath = sRelPath
                        Else
                            oVideoClip.RelativePath = ""
                        End If
                        oVideoClip.FullPath = sFileName


                        oVideoClips.Add(oVideoClip)

                    ElseIf xmlDoc4("CameraView").InnerText = "EZ" Then

                        oVideoClip = New VideoClip

                        oVideoClip.Source = "CoachEndzone"
                        'new for version 1.6 to classify camera views
                        oVideoClip.Location = "Endzone"

                        oVideoClip.MarkIn = CInt(xmlDoc4("MarkIn").InnerText) + offsetValue
                        oVideoClip.MarkOut = CInt(xmlDoc4("MarkIn").InnerText) + CInt(xmlDoc4("Duration").InnerText)
                        oVideoClip.FileName = System.IO.Path.GetFileName(sFileName)
                        oVideoClip.Name = "Media File"
                        oVideoClip.Description = oListViewItem.Text
                        'use optional rel path to pick up from FindMXFFilesInDir (from exit to playing subs of explorer tab)
                        If sRelPath <> "" Then
                            oVideoClip.RelativePath = sRelPath
                        Else
                            oVideoClip.RelativePath = ""
                        End If
                        oVideoClip.FullPath = sFileName

                        oVideoClips.Add(oVideoClip)
                    Else

                        oVideoClip = New VideoClip

                        oVideoClip.Source = "Network"
                        'new for version 1.6 to classify camera views
                        oVideoClip.Location = "Network"

                        oVideoClip.MarkIn = CInt(xmlDoc4("MarkIn").InnerText) + offsetValue
                        oVideoClip.MarkOut = CInt(xmlDoc4("MarkIn").InnerText) + CInt(xmlDoc4("Duration").InnerText)
                        oVideoClip.FileName = System.IO.Path.GetFileName(sFileName)
                        oVideoClip.Name = "Media File"
                        oVideoClip.Description = oListViewItem.Text
                        'use optional rel path to pick up from FindMXFFilesInDir (from exit to playing subs of explorer tab)
                        If sRelPath <> "" Then
                            oVideoClip.RelativePath = sRelPath
                        Else
                            oVideoClip.RelativePath = ""
                        End If
                        oVideoClip.FullPath = sFileName

                        oVideoClips.Add(oVideoClip)
                    End If


                Next

                oPlay.VideoClips = oVideoClips

                'Associating Object i.e. Property Word with ListViewItem object
                oListViewItem.Tag = oPlay

            Next

            'SET COLUMN WIDTH TO FIT CONTENT
            Me.lvwPlays.Columns(0).AutoResize(System.Windows.Forms.ColumnHeaderAutoResizeStyle.ColumnContent)

            ' Populated game pickers are reset to their first entry.
            If Me.drpGames.Items.Count > 0 Then
                Me.drpGames.SelectedIndex = 0
            End If

            If Me.cboGamesTeam.Items.Count > 0 Then
                Me.cboGamesTeam.SelectedIndex = 0
            End If

            ' Marks the player as showing an MXF-style file and clears the other two source modes.
            mPlayingMXFFile = True
            mPlayingVendorDisk = False
            mPlayingFile = False


            If sRelPath <> "" Then
                mTagAvailable = True
            Else
                mTagAvailable = False
            End If

            ' With rows present, the timer takes over. Without rows, the whole file is set as a
            ' single clip from frame 0 to the end (-1).
            If Me.lvwPlays.Items.Count > 0 Then

                mTimerExploreTabMP4File.Interval = 750
                mTimerExploreTabMP4File.Start()

            Else

                oVideoClip = New VideoClip

                oVideoClip.FullPath = sFileName
                oVideoClip.RelativePath = ""
                oVideoClip.MarkIn = 0
                oVideoClip.MarkOut = -1

                Dim ret As Boolean = mPresentationMode.SetCurrentMedia(oVideoClip)

                If ret = False Then
                    displayMediaNotLoadedMessage()
                End If


                ' VideoPlay runs whether or not SetCurrentMedia reported success.
                VideoPlay(gGetAction("Play").FuncParam)

            End If
        Catch ex As Exception
            SYRITRAMessageBox.Messagebox.Show("Error loading MP4 file with .xchange data'" & sFileName & "'." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        Finally
            ' Runs after both success and failure, so the column width and the cursor are always
            ' restored.
            ResizeLastColumn()
            Cursor = Cursors.Arrow
        End Try
    End Sub


End Class
