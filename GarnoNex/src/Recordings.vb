' Shows a picker dialog that lists the recordings of a catalogue grouped under date header rows
' and reports the chosen one through RecordingSelected before closing; Enter, double-click and the
' load link all go through SelectRecording. Browse replaces the catalogue with one built from a
' Recordings.xml in a folder the user picks, then reloads the list. Controller Detected and
' Removed events from util.gLorleNia switch the link labels between button images and plain
' centred text; the handlers are attached in Load and detached in FormClosed. mRecordings must be
' set through RecordingsCatalogue before the form loads, because LoadRecordings reads its XMLPath.
Imports System
Imports System.IO
Imports System.Linq
Imports System.Collections.Generic
Imports GarnoNex.TagsClass
Imports GarnoNex.RecordingsClass

Public Class Recordings

    Inherits Form

    Friend mRecordings As RecordingsClass
    Friend Event RecordingSelected(ByVal Recording As Recording)
    ''' <summary>
    ''' LoadRecordings compares this with each recording through Equals, and the matching row is
    ''' selected and scrolled into view in Shown.
    ''' </summary>
    Friend mCurrentRecording As Recording = Nothing

    ''' <summary>
    ''' Replaced under mUnmatchedTagsLock by ClearAndAddUnmatchedTags; LoadRecordings shows its
    ''' count as a trailing "No Video" row.
    ''' </summary>
    Private mUnmatchedTags As New List(Of Tag)
    Private mUnmatchedTagsLock As New Object
    ''' <summary>
    ''' Starting at MinValue means the first call that is not forced still refreshes, since the gap
    ''' is far over 10 seconds.
    ''' </summary>
    Private LastUpdate As DateTime = DateTime.MinValue

    Public Property RecordingsCatalogue() As RecordingsClass
        Get
            Return mRecordings
        End Get
        Set(ByVal value As RecordingsClass)
            mRecordings = value
        End Set
    End Property


    Private Sub Recordings_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Select Case e.KeyChar
            Case ChrW(Keys.Enter)
                SelectRecording()
            Case ChrW(Keys.Escape)
                Me.Close()
        End Select
    End Sub

    Private lviCurrent As ListViewItem = Nothing
    ''' <summary>
    ''' Shown fires after Load, so the row LoadRecordings matched to mCurrentRecording gets
    ''' selection, focus and visibility last.
    ''' </summary>
    Private Sub Recordings_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If lviCurrent IsNot Nothing Then
            lvRecordings.Focus()
            lviCurrent.Selected = True
            lviCurrent.Focused = True
            lviCurrent.EnsureVisible()
        End If
    End Sub


    Private Sub Recordings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        util.ShowCursor()

        AddHandler util.gLorleNia.Detected, AddressOf Detected
        AddHandler util.gLorleNia.Removed, AddressOf Removed

        SetButtons(False)

        Me.LoadRecordings(True)

    End Sub


    Friend Sub LoadRecordings(Optional ByVal forceUpdate As Boolean = True)

        ' An unforced call is skipped when the last refresh was under 10 seconds away in either
        ' direction; a refresh 4 seconds ago gives -4, abs 4, so it returns.
        If Not forceUpdate Then
            Dim tdiff As TimeSpan = LastUpdate - DateTime.Now
            If Math.Abs(tdiff.TotalSeconds) < 10 Then
                Return
            End If
        End If

        lvRecordings.BeginUpdate()

        lvRecordings.Items.Clear()
        ' With sorting off, rows keep the order from mRecordings.Sort(), and the date header rows
        ' inserted below stay where they are put.
        lvRecordings.Sorting = Windows.Forms.SortOrder.None

        ' When the catalogue path's root is a local logical drive, the header reads "Local
        ' Recordings"; otherwise it shows the catalogue's parent folder.
        If Directory.GetLogicalDrives().Contains(Directory.GetDirectoryRoot(mRecordings.XMLPath)) Then
            Me.lblheader.Text = "Local Recordings"
        Else
            Me.lblheader.Text = Directory.GetParent(mRecordings.XMLPath).ToString()
        End If

        mRecordings.Sort()
        Dim oLastDate As Date
        Dim lvi As ListViewItem = Nothing
        For Each r As Recording In mRecordings.Recordings
            ' Columns are name and position, start time with duration, description, the raw
            ' StartDateTime (read back later for grouping), and a tag count only when tags exist.
            lvi = lvRecordings.Items.Add(String.Format("{0} {1}", r.CallLetters, r.Position))
            lvi.SubItems.Add(String.Format("{0} ({1})", Convert.ToDateTime(r.StartDateTime).ToString("h:mm tt"), util.FormatTimeString(r.DurationSeconds)))
            lvi.SubItems.Add(r.ProgramDescription)
            lvi.SubItems.Add(r.StartDateTime)
            If r.Tags IsNot Nothing AndAlso r.Tags.Count > 0 Then
                lvi.SubItems.Add(r.Tags.Count.ToString() + IIf(r.Tags.Count = 1, " Tag", " Tags").ToString())
            End If
            ' Only recording rows carry a Tag; header and "No Video" rows leave it Nothing, which
            ' is how selection code tells them apart.
            lvi.Tag = r
            If r.Equals(mCurrentRecording) Then
                lviCurrent = lvi
            End If

            ' A red row marks a recording whose capture file is missing on disk.
            If Not File.Exists(r.CaptureFilePath) Then
                lvi.ForeColor = Color.Red
            End If

        Next

        lvRecordings.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        Me.Width = lvRecordings.Width + 10

        '========================================================================================================
        Dim oLvi As ListViewItem = Nothing
        ' A second pass inserts a header row before the first recording of each new date;
        ' oLastDate starts at the Date default, so the first recording always gets one.
        For Each lvi In lvRecordings.Items
            If oLastDate <> DateValue(lvi.SubItems(3).Text) Then
                oLastDate = DateValue(lvi.SubItems(3).Text)
                oLvi = lvRecordings.Items.Insert(lvi.Index, "")
                ' Only the current day is labelled "-- Today --"; other dates get a formatted day,
                ' month and year.
                If oLastDate = Now.Date Then
                    oLvi.SubItems.Add("-- Today --")
                Else
                    oLvi.SubItems.Add(String.Format("-- {0} --", oLastDate.ToString("ddd, MMM dd, yyyy")))
                End If
                oLvi.ForeColor = Color.LightBlue
            End If
        Next

        '========================================================================================================
        If mUnmatchedTags IsNot Nothing AndAlso mUnmatchedTags.Count > 0 Then
            ' Three blank subitems push the tag count into the fifth column, lining it up with the
            ' recordings' tag counts; with no Tag this row cannot be loaded.
            oLvi = lvRecordings.Items.Add("No Video")
            oLvi.SubItems.Add("")
            oLvi.SubItems.Add("")
            oLvi.SubItems.Add("")

            If mUnmatchedTags.Count = 1 Then
                oLvi.SubItems.Add(String.Format("{0} Tag", mUnmatchedTags.Count))
            Else
                oLvi.SubItems.Add(String.Format("{0} Tags", mUnmatchedTags.Count))
            End If

            oLvi.ForeColor = Color.DimGray

        End If

        '========================================================================================================
        With lvRecordings
            If .Items.Count > 0 Then
                .Focus()
                ' Whenever any recording exists, item 0 is a date header, so the load link stays
                ' disabled until the user moves to a recording row.
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
            End If
        End With

        ' Stamped here so the 10-second check in the unforced path measures from this refresh.
        LastUpdate = DateTime.Now
        lvRecordings.EndUpdate()
        ' Lets pending window messages run so the rebuilt list paints before returning.
        Application.DoEvents()

    End Sub

    Private Sub lvRecordings_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvRecordings.DoubleClick
        SelectRecording()
    End Sub

    Private Sub lvRecordings_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvRecordings.SelectedIndexChanged
        ' Enables loading only when the selected row carries a Recording, which rules out date
        ' headers and the "No Video" row.
        If lvRecordings.SelectedItems.Count > 0 AndAlso lvRecordings.SelectedItems(0).Tag IsNot Nothing Then
            llLoad.Enabled = True
        Else
            llLoad.Enabled = False
        End If
    End Sub

    Friend Sub SelectRecording()
        ' The form closes only after a real recording has been raised, so picking a header row
        ' leaves it open.
        If Me.lvRecordings.SelectedItems.Count > 0 AndAlso Me.lvRecordings.SelectedItems.Item(0).Tag IsNot Nothing Then
            RaiseEvent RecordingSelected(CType(Me.lvRecordings.SelectedItems.Item(0).Tag, Recording))
            Me.Close()
        End If
    End Sub

    Private Sub Recordings_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        With lvRecordings
            Dim i, width, gap As Integer
            ' After summing every column but the last, i holds the last column's index, which then
            ' fills the rest of the width minus 25; columns of 100, 150 and 200 in a 600-wide list
            ' give the fourth column 125.
            For i = 0 To .Columns.Count - 2
                width += .Columns(i).Width
            Next
            gap = .Width - width - 25
            If gap > 0 Then .Columns(i).Width = gap
        End With

    End Sub

    Private Sub Browse()

        Try

            ' Remote input is off while the folder dialog is modal and turned back on once it
            ' returns.
            util.gLorleNia.RemoteEnabled = False
            Dim nResult As DialogResult = OpenFolder.ShowDialog()
            util.gLorleNia.RemoteEnabled = True

            If nResult = Windows.Forms.DialogResult.OK Then

                Dim dir As DirectoryInfo = New DirectoryInfo(OpenFolder.SelectedPath)
                ' Only an exact "Recordings.xml" file name builds a new catalogue; any other
                ' folder ends in the warning message.
                For Each fi As FileInfo In dir.GetFiles
                    If fi.Name = "Recordings.xml" Then
                        Me.Cursor = Cursors.WaitCursor

                        mRecordings = New RecordingsClass(String.Format("{0}\Recordings.xml", OpenFolder.SelectedPath))
                        Me.LoadRecordings()

                        ' Exit Sub still runs the Finally block, which restores the default cursor
                        ' after the wait cursor set above.
                        Exit Sub
                    End If
                Next

                util.MessageBox(String.Format("Recordings.xml could not be found in '{0}'", OpenFolder.SelectedPath), MsgBoxStyle.Exclamation, "Recordings", True)

            End If

        Catch ex As Exception
            util.MessageBox(String.Format("An error occurred.{0}{0}{1}", vbCrLf, ex.Message), MsgBoxStyle.Critical, "Recordings", True)
        Finally
            OpenFolder.Dispose()
            Cursor = Cursors.Default
        End Try

    End Sub
    Private Sub llBrowse_Click(sender As Object, e As EventArgs) Handles llBrowse.Click
        Browse()
    End Sub

    Friend Sub llBrowse_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Browse()
    End Sub

    Private Sub llLoad_Click(sender As Object, e As EventArgs) Handles llLoad.Click
        SelectRecording()
    End Sub

    Private Sub llLoad_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        SelectRecording()
    End Sub

    ''' <summary>
    ''' Passing False does not force the plain look; it queries whether controller 1 is connected,
    ''' while True applies the button images without asking.
    ''' </summary>
    Private Sub SetButtons(Optional ByVal Connected As Boolean = False)

        If Not Connected Then Connected = util.gLorleNia.XBox360ControllerConnected(LorleNia.XBox360Controller.xbCont1)

        If Connected Then
            Me.llLoad.Image = My.Resources.ButtonA
            Me.llLoad.TextAlign = ContentAlignment.MiddleLeft

            Me.llBrowse.Image = My.Resources.ButtonY
            Me.llBrowse.TextAlign = ContentAlignment.MiddleLeft

            Me.llCancel.Image = My.Resources.ButtonB
            Me.llCancel.TextAlign = ContentAlignment.MiddleLeft
        Else

            Me.llLoad.Image = Nothing
            Me.llLoad.TextAlign = ContentAlignment.MiddleCenter

            Me.llBrowse.Image = Nothing
            Me.llBrowse.TextAlign = ContentAlignment.MiddleCenter

            Me.llCancel.Image = Nothing
            Me.llCancel.TextAlign = ContentAlignment.MiddleCenter

        End If

    End Sub


    ''' <summary>
    ''' Detaching here stops the global util.gLorleNia object from calling back into a closed form.
    ''' </summary>
    Private Sub Recordings_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        RemoveHandler util.gLorleNia.Detected, AddressOf Detected
        RemoveHandler util.gLorleNia.Removed, AddressOf Removed
    End Sub

    Private Sub Detected(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_DetectedEvent)
        SetButtons(True)
    End Sub

    Private Sub Removed(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_RemovedEvent)
        SetButtons(False)
    End Sub

    Private Sub llCancel_Click(sender As Object, e As EventArgs) Handles llCancel.Click
        Me.Close()
    End Sub

    Private Sub llCancel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llCancel.LinkClicked
        Me.Close()
    End Sub

    Private Sub ToolTip1_Popup(sender As Object, e As PopupEventArgs) Handles ToolTip1.Popup
        ' The title is chosen by control name; any other control gets an empty title.
        Select Case e.AssociatedControl.Name
            Case "llLoad"
                Me.ToolTip1.ToolTipTitle = "Load Recording (Enter)"
            Case "llBrowse"
                Me.ToolTip1.ToolTipTitle = "Browse Recording"
            Case "llCancel"
                Me.ToolTip1.ToolTipTitle = "Cancel (Esc)"
            Case Else
                Me.ToolTip1.ToolTipTitle = ""
        End Select
    End Sub

    ''' <summary>
    ''' Attaches the caller's handler to this form's Deactivate event; UnsubscribeToActivate removes
    ''' the same delegate.
    ''' </summary>
    Friend Sub SubscribeToActivate(ByVal deactivate As EventHandler)
        AddHandler Me.Deactivate, deactivate
    End Sub
    Friend Sub UnsubscribeToActivate(ByVal deactivate As EventHandler)
        RemoveHandler Me.Deactivate, deactivate
    End Sub

    ''' <summary>
    ''' Replaces the list contents under the lock; the new count appears only on the next
    ''' LoadRecordings.
    ''' </summary>
    Friend Sub ClearAndAddUnmatchedTags(tags As IEnumerable(Of Tag))
        SyncLock mUnmatchedTagsLock
            mUnmatchedTags.Clear()
            mUnmatchedTags.AddRange(tags)
        End SyncLock
    End Sub

End Class
