''' <summary>
''' Three-step wizard dialog that loads a recordings XML file, lets the user pick one recording, and
''' previews either its injury tags or its play-by-play before closing with OK. btnNext_Click drives
''' the steps, and mCurrentStep (1 to 3) chooses what it does; SetVisiblePanel shows the matching
''' panel. Step 1 parses the file into mRecordings, and LoadRecordings fills the list, using the
''' CalroMex player to measure recordings that lack a duration or frame rate. Step 2 stores
''' mSelectedRecording, downloads a play-by-play file if needed and fills the preview through the
''' two radio-button handlers. Step 3 validates the chosen source and closes.
''' </summary>
Public Class frmLoadVisionDVRWizard
    Inherits CalmeTia.VisionDialogFormBase

    Private mFileName As String = ""

    ''' <summary>
    ''' Current wizard step, 1 to 3. btnNext_Click and btnBack_Click both branch on it and update it
    ''' after switching panels.
    ''' </summary>
    Friend mCurrentStep As Integer = 1

    ''' <summary>
    ''' Parsed recordings file. Step 1 of btnNext_Click sets it before LoadRecordings reads it, so
    ''' the constructor's failure there keeps the wizard on step 1.
    ''' </summary>
    Private mRecordings As RecordingsClass
    ''' <summary>
    ''' The recording chosen in step 2, taken from the list row's Tag. The preview handlers and step
    ''' 3 read it; the Shown handler resets it to Nothing.
    ''' </summary>
    Friend mSelectedRecording As RecordingsClass.Recording = Nothing
    ''' <summary>
    ''' Loads the plays into mSelectedRecording.Game when the play-by-play preview is chosen.
    ''' </summary>
    Friend mGSIS As New GSISClass
    ''' <summary>
    ''' Set only by the player's Initialized event. LoadRecordings spins on it before it asks the
    ''' player about any media file.
    ''' </summary>
    Private mPlayerInitialized As Boolean = False
    ''' <summary>
    ''' When True and a path is already in the text box, the Shown handler skips step 1 by clicking
    ''' Next itself.
    ''' </summary>
    Friend mLoadRecordingsOnLoad As Boolean = False
    Friend WithEvents CalroMex As AxCalroMex.AxCalroMexAx
    Friend mUIInitialized As Boolean = False

#Region "Form Functions"

    ''' <summary>
    ''' Removes this control's saved location, size and font from three lookup tables. Each entry
    ''' uses the key "&lt;top-level name&gt; &lt;control name&gt;", for example "frmMain btnOk". A
    ''' ToolStripStatusLabel is not a Control, so its owner's Name stands in for the top-level name.
    ''' Any error, such as a control without a top-level parent, is swallowed.
    ''' </summary>
    Private Sub removeHashTableEntries(ByRef oCtrl As Object)
        Try
            Dim tName As String
            If oCtrl.GetType().ToString() = "System.Windows.Forms.ToolStripStatusLabel" Then
                tName = oCtrl.owner.Name
            Else
                tName = oCtrl.TopLevelControl.Name
            End If

            If hashOriginalLocations.ContainsKey(tName & " " & oCtrl.Name) Then
                hashOriginalLocations.Remove(tName & " " & oCtrl.Name)
            End If
            If hashOriginalSizes.ContainsKey(tName & " " & oCtrl.Name) Then
                hashOriginalSizes.Remove(tName & " " & oCtrl.Name)
            End If
            If hashOriginalFonts.ContainsKey(tName & " " & oCtrl.Name) Then
                hashOriginalFonts.Remove(tName & " " & oCtrl.Name)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows panel 1, 2 or 3 and hides the other two. Any other number changes nothing.
    ''' </summary>
    Private Sub SetVisiblePanel(ByVal panelNumber As Integer)
        If panelNumber = 1 Then
            Panel1.BringToFront()
            Panel1.Visible = True
            Panel2.Visible = False
            Panel3.Visible = False
        ElseIf panelNumber = 2 Then
            Panel2.BringToFront()
            Panel2.Visible = True
            Panel1.Visible = False
            Panel3.Visible = False
        ElseIf panelNumber = 3 Then
            Panel3.BringToFront()
            Panel3.Visible = True
            Panel1.Visible = False
            Panel2.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Resets the wizard to step 1 each time the form is shown. It clears any earlier selection and
    ''' restores the Next caption, which step 3 changes to "Load".
    ''' </summary>
    Private Sub frmLoadVisionDVRWizard_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            mSelectedRecording = Nothing

            Call SetVisiblePanel(1)
            mCurrentStep = 1
            btnBack.Enabled = False

            btnNext.Text = "Next"

            ' Auto-advance: clicking Next runs the step 1 validation and loading on the preset
            ' path, as if the user had pressed it.
            If mLoadRecordingsOnLoad And txtRecordingsPath.Text <> "" Then
                btnNext.PerformClick()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Moves back one step. Going from 3 to 2 restores the "Next" caption and focuses the
    ''' recordings list. Going to step 1 disables Back. On step 1 it does nothing.
    ''' </summary>
    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        Try
            If mCurrentStep = 2 Then
                Call SetVisiblePanel(1)
                Application.DoEvents()
                mCurrentStep = 1
                btnBack.Enabled = False
            ElseIf mCurrentStep = 3 Then
                btnNext.Text = "Next"
                Call SetVisiblePanel(2)
                lvRecordings.Focus()
                Application.DoEvents()
                mCurrentStep = 2
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Validates the current step and advances. Each failed check shows a message and exits without
    ''' changing mCurrentStep, so the user stays on the same panel. Any unexpected error is reported
    ''' in the outer handler.
    ''' </summary>
    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        Try
            If mCurrentStep = 1 Then
                ' The text box, not the browse dialog, is the source of the path, so a typed path
                ' is accepted too.
                mFileName = txtRecordingsPath.Text
                ' Case-insensitive extension check: "Recordings.XML" and "recordings.xml" both
                ' pass.
                If UCase(System.IO.Path.GetExtension(mFileName)) <> ".XML" Then
                    Telerik.WinControls.RadMessageBox.Show("Selected file format is not correct. Please select the Recordings.xml file you want to load and try again.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                    Exit Sub
                Else

                    Try
                        'I want to try and open it to verify it is valid XML file
                        mRecordings = New RecordingsClass(mFileName)
                    Catch ex As Exception
                        Telerik.WinControls.RadMessageBox.Show("Selected file format is not correct. Please select the Recordings.xml file you want to load and try again.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                        Exit Sub
                    End Try

                    'Looks like we have a valid file, advance to next step
                    Call SetVisiblePanel(2)
                    Application.DoEvents()
                    mCurrentStep = 2
                    btnBack.Enabled = True
                    Call LoadRecordings()
                End If
            ElseIf mCurrentStep = 2 Then
                'Check if a recording has been selected
                If lvRecordings.SelectedItems.Count = 0 Then
                    Telerik.WinControls.RadMessageBox.Show("Select a Recording to load.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                    Exit Sub
                End If
                If lvRecordings.SelectedItems.Item(0).Tag Is Nothing Then
                    Telerik.WinControls.RadMessageBox.Show("Select a Recording to load.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                    Exit Sub
                End If

                ' Date header rows have no Tag, so the check above rejects them; only recording
                ' rows reach this cast.
                mSelectedRecording = CType(lvRecordings.SelectedItems.Item(0).Tag, RecordingsClass.Recording)

                If Not mSelectedRecording.Game Is Nothing Then
                    ' Setting False then True forces CheckedChanged to fire even when the button
                    ' was already checked. This rebuilds the preview for the newly selected
                    ' recording.
                    radPlayByPlay.Checked = False 'Trigger the even to unload it just in case we are going back
                    radPlayByPlay.Checked = True 'Trigger the even to load the plays

                    Dim tPlayByPlayFile As String
                    ' The play-by-play file is kept in the same folder as the recordings file, so
                    ' each recordings folder caches one game's plays.
                    tPlayByPlayFile = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(mFileName), "gsisplaybyplay.xml")

                    ' The file is fetched again when it is missing or when it belongs to a
                    ' different game than the selected one. The game key read from the cached file
                    ' decides this.
                    Dim tLoad As Boolean = False
                    If Not System.IO.File.Exists(tPlayByPlayFile) Then
                        tLoad = True
                    End If
                    Dim tGSIS As New GSISClass
                    Dim tGame As New GSISClass.Game
                    tGSIS.LoadPlays(tGame, tPlayByPlayFile)

                    If mSelectedRecording.Game.GameKey <> tGame.GameKey Then
                        tLoad = True
                    End If

                    If tLoad Then
                        Try
                            Me.Cursor = Cursors.WaitCursor
                            Dim tXML As String = ""
                            If Not mSelectedRecording.Game Is Nothing Then
                                ' The URL path is built from season, season type, week and game
                                ' key. An empty reply leaves any existing file untouched.
                                tXML = HttpGetString(String.Format("{0}/{1}/{2}/{3}/{4}/gsisplaybyplay.xml", _
                                                                                     "http://www.playfeed.example", _
                                                                                     mSelectedRecording.Game.Season, _
                                                                                     mSelectedRecording.Game.SeasonType, _
                                                                                     mSelectedRecording.Game.Week, _
                                                                                     mSelectedRecording.Game.GameKey), System.Text.Encoding.UTF8, 0)
                            End If

                            If Not String.IsNullOrEmpty(tXML) Then
                                ' Overwrites the cached file with the downloaded text.
                                Dim sw As New System.IO.StreamWriter(tPlayByPlayFile)
                                sw.WriteLine(tXML)
                                sw.Close()
                                sw.Dispose()
                            End If
                        Catch ex As Exception
                        Finally
                            Me.Cursor = Cursors.Arrow
                        End Try
                    End If

                    ' Chooses the preview from whether the file exists after the download attempt.
                    ' Without it, injury tags become the only choice; with it, play-by-play is
                    ' re-triggered so the preview reloads from the fresh file.
                    If Not System.IO.File.Exists(tPlayByPlayFile) Then
                        radInjuryTags.Checked = False 'Trigger the even to unload it just in case we are going back
                        radInjuryTags.Checked = True 'Trigger the even to load the injury tags

                        radPlayByPlay.Enabled = False
                    Else
                        radPlayByPlay.Enabled = True
                        radPlayByPlay.Checked = False
                        radPlayByPlay.Checked = True
                    End If
                Else
                    ' A recording without game data has no plays, so only injury tags can be
                    ' previewed.
                    radInjuryTags.Checked = False 'Trigger the even to unload it just in case we are going back
                    radInjuryTags.Checked = True  'Trigger the even to load the injury tags

                    radPlayByPlay.Enabled = False
                End If

                'Looks like we have a recording selected, advance to next step
                Call SetVisiblePanel(3)
                Application.DoEvents()
                mCurrentStep = 3

                ' Step 3's Next button finishes the wizard, so its caption becomes "Load".
                ' btnBack_Click restores it.
                btnNext.Text = "Load"
            ElseIf mCurrentStep = 3 Then
                ' Checks the chosen preview source once more before closing: the play-by-play file
                ' must exist, or the recording must have a Tags collection.
                If radPlayByPlay.Checked = True Then
                    'Make sure we have a playbyplay.xml
                    Dim tPlayByPlayFile As String
                    tPlayByPlayFile = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(mFileName), "gsisplaybyplay.xml")
                    If Not System.IO.File.Exists(tPlayByPlayFile) Then
                        Telerik.WinControls.RadMessageBox.Show("Play by Play XML file '" & tPlayByPlayFile & "' not found. This feature is not available.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                        Exit Sub
                    End If
                Else
                    'Make sure that this Recording has Tags to load.
                    If mSelectedRecording.Tags Is Nothing Then
                        Telerik.WinControls.RadMessageBox.Show("Selected Recording has no Injury Tags to load.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                        Exit Sub
                    End If
                End If
                ' Setting DialogResult to OK lets the caller tell a completed load from Cancel or
                ' Close.
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If
        Catch ex As Exception
            Telerik.WinControls.RadMessageBox.Show("A problem was encountered." & vbCrLf & vbCrLf & "Details: " & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick an XML file and copies its path into the text box. Cancelling the dialog
    ''' leaves the text box unchanged.
    ''' </summary>
    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Try
            With OpenFileDialog1
                .FileName = ""
                .Title = "Select the Recordings.xml file you want to load"
                .Multiselect = False
                .Filter = "XML (*.xml)|*.xml"
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                    Exit Sub
                Else
                    mFileName = .FileName
                End If
            End With
        Catch ex As Exception
            Telerik.WinControls.RadMessageBox.Show("Error opening Windows Folder Browser Dialog." & vbLf & vbLf & "Error Details:" & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
            Exit Sub
        End Try

        'Load selected recording to host
        Try
            txtRecordingsPath.Text = mFileName
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Wizard Step Functions "

#Region " Step 2 Functions "

    ''' <summary>
    ''' Raised by the player control. It releases the wait loops in LoadRecordings.
    ''' </summary>
    Private Sub CalroMex_Initialized(sender As Object, e As EventArgs) Handles CalroMex.Initialized
        mPlayerInitialized = True
    End Sub

    ''' <summary>
    ''' Fills the recordings list in three passes. First it sorts the recordings and probes any that
    ''' need it, adding one row per recording with a positive duration. Then it rebuilds the list
    ''' with a gray header row before each new calendar day. Finally it selects the first recording.
    ''' Errors are shown in a message box, and the cursor is always restored.
    ''' </summary>
    Private Sub LoadRecordings()
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim tItem As Telerik.WinControls.UI.ListViewDataItem = Nothing

            lvRecordings.SuspendLayout()
            lvRecordings.Items.Clear()

            '1) Sort Recordings by StartDateTime. It should already come in sorted but I will sort just to make sure
            mRecordings.Sort()

            '2) Add Recording info to listview
            For Each tRecording As RecordingsClass.Recording In mRecordings.Recordings
                'Check if we already have Duration.
                'MicrosoftVideo2010 will set Duration on initialization.
                Try
                    ' A recording is probed when its duration is zero or it has no end time. The
                    ' player opens the capture file, and the duration it reports gives both
                    ' Duration and EndDateTime.
                    If tRecording.Duration = 0 Or String.IsNullOrEmpty(tRecording.EndDateTime) Then 'If EndDateTime is empty, lets try to load it again.
                        If System.IO.File.Exists(tRecording.CaptureFilePath) Then
                            'Wait for initialization
                            Do While mPlayerInitialized = False
                                Application.DoEvents()
                            Loop

                            If CalroMex.MediaHasIndex(tRecording.CaptureFilePath) AndAlso CalroMex.SetCurrentMedia(tRecording.CaptureFilePath, 0, -1) Then
                                tRecording.Duration = CalroMex.Duration
                                ' End time = start + duration in whole seconds, taken from the
                                ' player's drop-frame SMPTE duration. For example, a 7:00:00 PM
                                ' start with a duration that converts to 5400 seconds gives
                                ' 8:30:00 PM.
                                tRecording.EndDateTime = DateAdd(DateInterval.Second, GetSecondsFromSMPTE(CalroMex.DurationSMPTEDrop), CDate(tRecording.StartDateTime)).ToString
                                CalroMex.ClearMedia()
                            End If
                        End If
                    ElseIf Not ((tRecording.FrameRate > 29.0 And tRecording.FrameRate <= 30.0) Or (tRecording.FrameRate > 59.0 And tRecording.FrameRate <= 60.0)) Then
                        If System.IO.File.Exists(tRecording.CaptureFilePath) Then
                            'Wait for initialization
                            Do While mPlayerInitialized = False
                                Application.DoEvents()
                            Loop

                            If CalroMex.MediaHasIndex(tRecording.CaptureFilePath) AndAlso CalroMex.SetCurrentMedia(tRecording.CaptureFilePath, 0, -1) Then
                                'We need to find out if it is MJ Reflect or the upgraded MJ Reflect
                                If CalroMex.VideoNativeWidth = 1920 Then
                                    tRecording.FrameRate = 29.97
                                ElseIf CalroMex.VideoNativeWidth = 720 Then
                                    tRecording.FrameRate = 59.94
                                End If
                                CalroMex.ClearMedia()
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ' On a probe error, falls back to whatever duration the player currently
                    ' reports. A second failure is ignored, and the recording keeps its old
                    ' values.
                    Try
                        tRecording.Duration = CalroMex.Duration
                        tRecording.EndDateTime = DateAdd(DateInterval.Second, GetSecondsFromSMPTE(CalroMex.DurationSMPTEDrop), CDate(tRecording.StartDateTime)).ToString
                    Catch ex2 As Exception
                    End Try
                End Try

                ' Recordings whose duration is still zero are not listed.
                If tRecording.Duration > 0 Then
                    tItem = New Telerik.WinControls.UI.ListViewDataItem
                    ' Sub-item layout used below: 0 holds call letters and position, 1 holds start
                    ' time with duration, 2 holds the program description, 3 holds the raw start
                    ' date/time, and 4 holds the tag count when there are tags.
                    tItem.SubItems.Add(String.Format("{0} {1}", tRecording.CallLetters, tRecording.Position))
                    lvRecordings.Items.Add(tItem)
                    tItem.SubItems.Add(String.Format("{0} ({1})", Convert.ToDateTime(tRecording.StartDateTime).ToString("h:mm tt"), FormatTimeString(tRecording.DurationSeconds)))
                    tItem.SubItems.Add(tRecording.ProgramDescription)
                    tItem.SubItems.Add(tRecording.StartDateTime) 'We are adding this value so we can sort by actual date
                    If Not tRecording.Tags Is Nothing Then
                        If tRecording.Tags.Count > 0 Then
                            ' Gives "1 Tag" for one tag and "N Tags" otherwise. The column is left
                            ' out when there are no tags.
                            tItem.SubItems.Add(tRecording.Tags.Count.ToString & IIf(tRecording.Tags.Count = 1, " Tag", " Tags").ToString)
                        End If
                    End If
                    tItem.Tag = tRecording
                    ' A row with no capture file path is shown in red.
                    If tRecording.CaptureFilePath = "" Then
                        tItem.ForeColor = Color.Red
                    End If
                End If
            Next
            '3) Insert List header on listview
            Dim tDay As Date = Nothing
            ' Header rows are collected here with copies of the recording rows, and the list is
            ' then cleared and refilled in this order.
            Dim tItems As New ArrayList
            Dim tLItem As Telerik.WinControls.UI.ListViewDataItem = Nothing
            For Each tItem In lvRecordings.Items
                ' Sub-item 3 holds the start date/time, and only its date part is compared. tDay
                ' starts as Nothing, so the first row always gets a header.
                If tDay <> DateValue(CStr(tItem.SubItems.Item(3))) Then
                    tDay = DateValue(CStr(tItem.SubItems.Item(3)))
                    tLItem = New Telerik.WinControls.UI.ListViewDataItem
                    tLItem.SubItems.Add("")
                    tItems.Add(tLItem)
                    ' The header reads "-- Today --" for the current date, and otherwise shows the
                    ' weekday, month, day and year.
                    If tDay = Now.Date Then
                        tLItem.SubItems.Add("-- Today --")
                    Else
                        tLItem.SubItems.Add(String.Format("-- {0} --", (tDay.ToString("ddd, MMM dd, yyyy"))))
                    End If

                    tLItem.ForeColor = Color.Gray
                End If

                ' Copies of the rows are stored, because the list is cleared before the rows are
                ' added again.
                tItems.Add(tItem.ShallowCopy)
            Next

            lvRecordings.Items.Clear()
            Dim iItem As Telerik.WinControls.UI.ListViewDataItem
            For Each iItem In tItems
                lvRecordings.Items.Add(iItem)
            Next

            With lvRecordings
                ' Index 0 is always the first date header, so index 1 is the first recording. With
                ' only a header, or an empty list, nothing is selected.
                If .Items.Count > 1 Then
                    .Focus()
                    .SelectedIndex = 1
                End If
            End With
            lvRecordings.ResumeLayout()
        Catch ex As Exception
            Telerik.WinControls.RadMessageBox.Show("Error loading SYRITRA Vision DVR Recordings." & vbCrLf & vbCrLf & "Details: " & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Fills the preview with one row per injury tag when this option becomes checked; unchecking
    ''' does nothing. Each row has the game label, then the tag name.
    ''' </summary>
    Private Sub radInjuryTags_CheckedChanged(sender As Object, e As EventArgs) Handles radInjuryTags.CheckedChanged
        Try
            If radInjuryTags.Checked = False Then Exit Sub
            Me.Cursor = Cursors.WaitCursor

            lvwPreview.BeginUpdate()
            lvwPreview.Items.Clear()

            Dim strSecond As String = ""
            ' Game label is the last two characters of the season, then "-", season type, "-",
            ' week, a space, and the visitor and home club codes joined by "@". For example,
            ' "14-REG-5 AAA@BBB". Without game data the label stays empty.
            If Not mSelectedRecording.Game Is Nothing Then strSecond = Microsoft.VisualBasic.Right(mSelectedRecording.Game.Season, 2) & "-" & _
                                 mSelectedRecording.Game.SeasonType & "-" & _
                                 mSelectedRecording.Game.Week & " " & _
                                 mSelectedRecording.Game.VisitorClubCode & "@" &
                                 mSelectedRecording.Game.HomeClubCode
            Dim tItem As Telerik.WinControls.UI.ListViewDataItem = Nothing
            If Not mSelectedRecording.Tags Is Nothing Then
                For Each iTag As TagsClass.Tag In mSelectedRecording.Tags
                    tItem = New Telerik.WinControls.UI.ListViewDataItem
                    tItem.SubItems.Add(strSecond)
                    lvwPreview.Items.Add(tItem)
                    tItem.SubItems.Add(iTag.Name)
                Next
            End If

            ' The first row is selected only when there are at least two rows; a single row stays
            ' unselected.
            If lvwPreview.Items.Count > 1 Then
                With lvwPreview
                    .Focus()
                    .SelectedIndex = 0
                End With
            End If
            lvwPreview.EndUpdate()
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Telerik.WinControls.RadMessageBox.Show("Error loading Injury Tags." & vbCrLf & vbCrLf & "Details: " & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the preview with the selected game's plays when this option becomes checked. The plays
    ''' are loaded from the play-by-play file beside the recordings file into
    ''' mSelectedRecording.Game through mGSIS. With no recording or no game, the preview is left
    ''' empty.
    ''' </summary>
    Private Sub radPlayByPlay_CheckedChanged(sender As Object, e As EventArgs) Handles radPlayByPlay.CheckedChanged
        Try
            If radPlayByPlay.Checked = False Then Exit Sub

            Me.Cursor = Cursors.WaitCursor

            lvwPreview.BeginUpdate()
            lvwPreview.Items.Clear()

            If mSelectedRecording Is Nothing Then Exit Sub
            If mSelectedRecording.Game Is Nothing Then Exit Sub
            mGSIS.LoadPlays(mSelectedRecording.Game, System.IO.Path.Combine(System.IO.Path.GetDirectoryName(mFileName), "gsisplaybyplay.xml"))

            Dim strSecond As String = ""
            If Not mSelectedRecording.Game Is Nothing Then strSecond = Microsoft.VisualBasic.Right(mSelectedRecording.Game.Season, 2) & "-" & _
                                 mSelectedRecording.Game.SeasonType & "-" & _
                                 mSelectedRecording.Game.Week & " " & _
                                 mSelectedRecording.Game.VisitorClubCode & "@" &
                                 mSelectedRecording.Game.HomeClubCode
            Dim tItem As Telerik.WinControls.UI.ListViewDataItem = Nothing
            For Each iItem As GSISClass.Game.Play In mSelectedRecording.Game.Plays
                ' Marker rows are skipped: "GAME", "END GAME" and any description containing "END
                ' QUARTER".
                If iItem.PlayDescription = "GAME" Or InStr(iItem.PlayDescription, "END QUARTER") <> 0 Or iItem.PlayDescription = "END GAME" Then Continue For

                tItem = New Telerik.WinControls.UI.ListViewDataItem
                tItem.SubItems.Add(strSecond)
                lvwPreview.Items.Add(tItem)
                tItem.SubItems.Add(iItem.PlayDescription)
            Next

            If lvwPreview.Items.Count > 1 Then
                With lvwPreview
                    .Focus()
                    .SelectedIndex = 0
                End With
            End If
        Catch ex As Exception
            Telerik.WinControls.RadMessageBox.Show("Error loading play by play." & vbCrLf & vbCrLf & "Details: " & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        Finally
            ' Checked is True exactly when BeginUpdate ran above, also after an early exit or an error.
            If radPlayByPlay.Checked Then lvwPreview.EndUpdate()
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Closes without setting DialogResult, unlike btnCancel_Click.
    ''' </summary>
    Private Sub rbtnClose_Click(sender As Object, e As EventArgs) Handles rbtnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Makes column 1 of the preview fill the width left after column 0. It also leaves 17 pixels
    ''' for a vertical scrollbar once the rows no longer fit. Errors are swallowed.
    ''' </summary>
    Private Sub ResizeLastColumn()
        Try
            ' Int16 holds column 0's width.
            Dim tEndColumnWidth As Int16 = 0
            tEndColumnWidth = lvwPreview.Columns.Item(0).Width

            ' With no rows there is no row height to measure, so no scrollbar space is reserved.
            If lvwPreview.Items.Count = 0 Then
                If lvwPreview.Columns.Item(1).Width <> lvwPreview.Width - tEndColumnWidth Then
                    lvwPreview.Columns.Item(1).Width = CType(lvwPreview.Width - tEndColumnWidth, Single)
                End If
                Exit Sub
            End If

            Dim tTotal As Integer = lvwPreview.Items.Count
            Dim tItemHeight As Integer = lvwPreview.Items(0).Size.Height
            ' Number of rows that fit, rounded by CInt. For example, a 210-pixel client height and
            ' 20-pixel rows give 10.5, which rounds to 10.
            Dim tHeight As Integer = CInt(lvwPreview.ClientRectangle.Height / tItemHeight)

            ' When the row count reaches the rows that fit, 17 pixels are reserved. With 10
            ' visible rows, 10 or more items reserve it.
            If tTotal >= tHeight Then
                If lvwPreview.Columns.Item(1).Width <> lvwPreview.Width - tEndColumnWidth - 17 Then
                    lvwPreview.Columns.Item(1).Width = CType(lvwPreview.Width - tEndColumnWidth - 17, Single) 'Vertical scrollbar is showing
                End If
            Else
                If lvwPreview.Columns.Item(1).Width <> lvwPreview.Width - tEndColumnWidth Then
                    lvwPreview.Columns.Item(1).Width = CType(lvwPreview.Width - tEndColumnWidth, Single) 'Vertical scrollbar is not showing
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmLoadVisionDVRWizard_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Closes the wizard with a Cancel result, so the caller discards the selection.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
