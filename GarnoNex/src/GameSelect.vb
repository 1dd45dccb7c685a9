''' <summary>
''' Presents the games in util.gGSIS as a list and returns the one the user picks through
''' SelectedGame and the form's DialogResult. On load it fetches game data if none is cached, fills
''' the list, and preselects either the game matching a preset SelectedGame or the first item.
''' Enter, double-click or the select link confirm through SelectGame, while Escape or the cancel
''' link close the form. Controller events from util.gLorleNia are attached on load and detached on
''' closing, and they switch the links between a button-image layout and a plain centered-text
''' layout.
''' </summary>
Public Class GameSelect
    ''' <summary>
    ''' Set by SelectGame from the chosen item's Tag. A caller may also set it before the form
    ''' loads, so UpdateScores highlights the game with the same GameKey and Load skips defaulting
    ''' to the first item.
    ''' </summary>
    Friend SelectedGame As Game = Nothing

    Private Sub GameSelect_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        Select Case e.KeyChar
            ' Keys.Enter and Keys.Escape convert to the carriage-return and escape characters, so
            ' these cases match those key presses as typed characters.
            Case Chr(Keys.Enter)
                SelectGame()
            Case Chr(Keys.Escape)
                Me.Close()
        End Select
    End Sub

    Private Sub frmGameSelect_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Detaching the handlers added in GameSelect_Load stops util.gLorleNia from calling into
        ' this form, and from keeping it referenced, after it closes.
        RemoveHandler util.gLorleNia.Detected, AddressOf Detected
        RemoveHandler util.gLorleNia.Removed, AddressOf Removed
    End Sub

    Private Sub lvGames_DoubleClick(sender As Object, e As EventArgs) Handles lvGames.DoubleClick
        SelectGame()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub lvGames_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvGames.SelectedIndexChanged
        If Me.lvGames.SelectedItems.Count > 0 Then
            Me.llSelect.Enabled = True
        Else
            Me.llSelect.Enabled = False
        End If
    End Sub

    Private Sub GameSelect_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Keeps the first column sized to the list width less 25, so a 300-pixel list gives a
        ' 275-pixel column.
        Me.lvGames.Columns(0).Width = Me.lvGames.Width - 25
    End Sub

    Friend Sub SelectGame()
        If Me.lvGames.SelectedItems.Count > 0 Then
            ' Only the first selected item is used, and its Tag holds the Game attached in
            ' UpdateScores.
            SelectedGame = CType(Me.lvGames.SelectedItems(0).Tag, Game)
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub UpdateScores()
        Dim Li As ListViewItem = Nothing
        Try
            Me.lvGames.SuspendLayout()
            Me.lvGames.Items.Clear()
            ' Rebuilds the list from scratch, with one item per game labeled visitor @ home.
            For Each G As Game In util.gGSIS.Games
                Li = Me.lvGames.Items.Add(String.Format("{0} @ {1}", G.VisitorClubName, G.HomeClubName))
                Li.Tag = G
                If SelectedGame IsNot Nothing AndAlso SelectedGame.GameKey = G.GameKey Then
                    util.SelectListviewItem(Li, True)
                End If
            Next
            Me.lvGames.ResumeLayout()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub GameSelect_Load(sender As Object, e As EventArgs) Handles Me.Load
        util.ShowCursor()

        'video remote events
        AddHandler util.gLorleNia.Detected, AddressOf Detected
        AddHandler util.gLorleNia.Removed, AddressOf Removed

        ' Loads data only when none is cached, so reopening the form reuses games already fetched.
        If util.gGSIS.Games.Count = 0 Then
            util.gGSIS.Load()
        End If

        ' The warning does not stop loading, and whatever games are present are still listed.
        If util.gGSIS.Games.Count = 0 Or Not util.gGSIS.LastGamesUpdateSuccessful Then
            MsgBox("Unable to download GSIS data for this week. Check your Internet connection, it could be down.", MsgBoxStyle.Exclamation, "SYRITRA Vision DVR")
        End If

        UpdateScores()
        If Me.lvGames.Items.Count > 0 And Me.SelectedGame Is Nothing Then
            util.SelectListviewItem(Me.lvGames.Items(0), True)
        End If

        SetButtons()
    End Sub

    Private Sub llSelect_Click(sender As Object, e As EventArgs) Handles llSelect.Click
        Me.DialogResult = DialogResult.OK
        SelectGame()
    End Sub

    Private Sub llSelect_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llSelect.LinkClicked
        Me.DialogResult = DialogResult.OK
        SelectGame()
    End Sub

    Private Sub SetButtons(Optional Connected As Boolean = False)

        If Not Connected Then
            ' Detected already knows a controller is present and passes True to skip this query of
            ' the first controller.
            Connected = util.gLorleNia.XBox360ControllerConnected(LorleNia.XBox360Controller.eXBox360Controller1)
        End If

        If Connected Then
            Me.llSelect.Image = My.Resources.ButtonA
            Me.llSelect.TextAlign = ContentAlignment.MiddleLeft

            Me.llCancel.Image = My.Resources.ButtonB
            Me.llCancel.TextAlign = ContentAlignment.MiddleLeft
        Else
            Me.llSelect.Image = Nothing
            Me.llSelect.TextAlign = ContentAlignment.MiddleCenter

            Me.llCancel.Image = Nothing
            Me.llCancel.TextAlign = ContentAlignment.MiddleCenter
        End If

    End Sub

    Private Sub Detected(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_DetectedEvent)
        SetButtons(True)
    End Sub

    Private Sub Removed(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_RemovedEvent)
        ' Removed passes no argument, so the first controller's state is queried again rather than
        ' assumed gone.
        SetButtons()
    End Sub

    Private Sub llCancel_Click(sender As Object, e As EventArgs) Handles llCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub llCancel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llCancel.LinkClicked
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Friend Sub SubscribeToActivate(deactivate As EventHandler)
        ' The same delegate instance must later be passed to UnsubscribeToActivate for the removal
        ' to take effect.
        AddHandler Me.Deactivate, deactivate
    End Sub

    Friend Sub UnsubscribeToActivate(deactivate As EventHandler)
        RemoveHandler Me.Deactivate, deactivate
    End Sub
End Class
