''' <summary>
''' Play by Play: lists the plays of the chosen recording's game from the GSIS feed. Choosing one
''' raises PlaySelected; Refresh asks the owner to fetch the plays again (RefreshClicked).
''' </summary>
Public Class PlaySelect
    Inherits Form

    ''' <summary>
    ''' Callers set this before the form loads. If it is Nothing or has no Game, LoadPlays shows the
    ''' NotFound text and the list stays empty.
    ''' </summary>
    Friend SelectedRecording As RecordingsClass.Recording = Nothing
    ''' <summary>
    ''' Chooses how Refresh works: in live mode the owner is asked to fetch the plays, otherwise
    ''' LoadPlays runs here.
    ''' </summary>
    Friend mLiveMode As Boolean
    Friend Event PlaySelected(p As Play)
    ''' <summary>
    ''' This form always raises it with True.
    ''' </summary>
    Friend Event RefreshClicked(bThreadless As Boolean)

    ''' <summary>
    ''' HideSelection is False, so the chosen play stays highlighted while focus is on the link
    ''' labels.
    ''' </summary>
    Friend WithEvents lvPlays As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False,
        .HideSelection = False, .HeaderStyle = ColumnHeaderStyle.None, .BorderStyle = BorderStyle.None, .ForeColor = Color.White,
        .BackColor = Color.FromArgb(0, 1, 21), .Font = New Font("Calibri", 12.0F)}
    Private lblState As New Label With {.Dock = DockStyle.Top, .Height = 28, .ForeColor = Color.White, .TextAlign = ContentAlignment.MiddleLeft}
    Private WithEvents llSelect As New LinkLabel With {.Text = "Select", .LinkColor = Color.White, .Dock = DockStyle.Left, .Width = 120, .TextAlign = ContentAlignment.MiddleCenter}
    Private WithEvents llRefresh As New LinkLabel With {.Text = "Refresh", .LinkColor = Color.White, .Dock = DockStyle.Left, .Width = 120, .TextAlign = ContentAlignment.MiddleCenter}
    Private WithEvents llCancel As New LinkLabel With {.Text = "Cancel", .LinkColor = Color.White, .Dock = DockStyle.Right, .Width = 120, .TextAlign = ContentAlignment.MiddleCenter}

    Public Sub New()
        ' Docking is laid out from the last control added to the first. So the Cancel link goes to
        ' the right, Select takes the far left, and Refresh sits just right of Select.
        Dim panButtons As New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
        panButtons.Controls.AddRange(New Control() {llRefresh, llSelect, llCancel})
        lvPlays.Columns.Add("Play", 560)
        ' lvPlays is added first, so it is docked last and fills the space left between the top
        ' label and the bottom button panel.
        Controls.AddRange(New Control() {lvPlays, lblState, panButtons})
        Text = "Play by Play"
        BackColor = Color.Black
        ' With KeyPreview on, Enter and Escape reach PlaySelect_KeyPress even while the list has
        ' focus.
        KeyPreview = True
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(600, 480)
    End Sub

    Private Sub PlaySelect_Load(sender As Object, e As EventArgs) Handles Me.Load
        util.ShowCursor()
        LoadPlays()
    End Sub

    ''' <summary>
    ''' The call to gGSIS.LoadPlays blocks until it returns, and the result state comes from its
    ''' LastPlaysUpdateSuccessful flag.
    ''' </summary>
    Private Sub LoadPlays()
        If SelectedRecording IsNot Nothing AndAlso SelectedRecording.Game IsNot Nothing Then
            UpdateFormState(util.StateValues.Loading)
            ' The play updater fetches the plays of the current game.
            [Global].CurrentGame = SelectedRecording.Game
            util.gGSIS.LoadPlays(SelectedRecording.Game)
            UpdateFormState(If(util.gGSIS.LastPlaysUpdateSuccessful, util.StateValues.Found, util.StateValues.NotFound))
        Else
            UpdateFormState(util.StateValues.NotFound)
        End If
    End Sub

    ''' <summary>
    ''' Shows the state of the plays download and lists the game's plays, the latest first; the
    ''' play selected before stays selected.
    ''' </summary>
    Friend Sub UpdateFormState(state As util.StateValues)
        Select Case state
            Case util.StateValues.Loading
                lblState.Text = "Loading plays..."
                ' Returning here leaves the current items and selection as they are while loading.
                Return
            Case util.StateValues.Found
                lblState.Text = If(SelectedRecording IsNot Nothing AndAlso SelectedRecording.Game IsNot Nothing,
                    String.Format("{0} @ {1}", SelectedRecording.Game.VisitorClubName, SelectedRecording.Game.HomeClubName), "")
            Case util.StateValues.NotFound
                lblState.Text = "Unable to download the play by play for this game."
        End Select

        ' The selected play's ID is saved before Clear so it can be selected again; it is -1 when
        ' nothing is selected.
        Dim selectedPlayID As Integer = If(lvPlays.SelectedItems.Count > 0, CType(lvPlays.SelectedItems(0).Tag, Play).PlayID, -1)
        lvPlays.BeginUpdate()
        lvPlays.Items.Clear()
        If SelectedRecording IsNot Nothing AndAlso SelectedRecording.Game IsNot Nothing Then
            ' Plays with IDs 3, 10 and 7 are listed as 10, 7 and 3.
            For Each p As Play In SelectedRecording.Game.Plays.OrderByDescending(Function(x) x.PlayID)
                ' Quarter 2, StartTime "12:34" and description "Pass" give "Q2 12:34 Pass".
                Dim lvi As ListViewItem = lvPlays.Items.Add(String.Format("Q{0} {1} {2}", p.Quarter, p.StartTime, p.PlayDescription))
                lvi.Tag = p
                If p.PlayID = selectedPlayID Then lvi.Selected = True
            Next
        End If
        ' If the earlier play is no longer listed, the top item (the highest PlayID) is selected
        ' instead.
        If lvPlays.SelectedItems.Count = 0 AndAlso lvPlays.Items.Count > 0 Then lvPlays.Items(0).Selected = True
        lvPlays.EndUpdate()
        ' The Select link is disabled for an empty list. SelectPlay also checks for a selection,
        ' which covers Enter and double-click.
        llSelect.Enabled = lvPlays.Items.Count > 0
    End Sub

    Friend Sub SelectPlay()
        If lvPlays.SelectedItems.Count > 0 Then
            ' The event is raised before the form closes, so handlers run while the dialog is
            ' still open.
            RaiseEvent PlaySelected(CType(lvPlays.SelectedItems(0).Tag, Play))
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub

    Private Sub PlaySelect_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        Select Case e.KeyChar
            ' Enter arrives as Chr(13) and Escape as Chr(27).
            Case Chr(Keys.Enter)
                SelectPlay()
            Case Chr(Keys.Escape)
                Close()
        End Select
    End Sub

    Private Sub lvPlays_DoubleClick(sender As Object, e As EventArgs) Handles lvPlays.DoubleClick
        SelectPlay()
    End Sub

    Private Sub llSelect_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llSelect.LinkClicked
        SelectPlay()
    End Sub

    Private Sub llRefresh_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llRefresh.LinkClicked
        ' Live, the owner fetches the feed and updates this form; a recording's plays load here.
        If mLiveMode Then
            UpdateFormState(util.StateValues.Loading)
            ' The list is not rebuilt here. It stays as it was until the owner calls
            ' UpdateFormState with the result.
            RaiseEvent RefreshClicked(True)
        Else
            LoadPlays()
        End If
    End Sub

    Private Sub llCancel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llCancel.LinkClicked
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' The handler is attached to Deactivate, so it runs each time the form loses activation. Pass
    ''' the same delegate instance to UnsubscribeToActivate to detach it.
    ''' </summary>
    Friend Sub SubscribeToActivate(deactivate As EventHandler)
        AddHandler Me.Deactivate, deactivate
    End Sub

    Friend Sub UnsubscribeToActivate(deactivate As EventHandler)
        RemoveHandler Me.Deactivate, deactivate
    End Sub
End Class
