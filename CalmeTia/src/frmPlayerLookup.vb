' Runs a player search dialog: the user enters a last name and/or nickname, PlayerSearch asks
' API.GetPlayers for matches in gLeagueSearch, and the results fill lvwPlayers with each row's Tag
' holding the player id. SelectPlayer copies the chosen row into mLookupPlayerName and
' mLookupGSISPlayerId and closes with DialogResult.OK, so callers read those fields only after an
' OK result. SetTabletMode lays the controls out again for tablet use and first drops their
' entries from the shared hashOriginal tables. Status text goes through SetStatusMessage, with
' yellow for prompts and white for a result count.
Imports CalmeTia.CalmeTiaAnywhere

Public Class frmPlayerLookup
    ''' <summary>
    ''' Set by SelectPlayer as "Lastname, Nickname", taken from the first two columns of the
    ''' selected row.
    ''' </summary>
    Friend mLookupPlayerName As String
    Friend mLookupGSISPlayerId As String

    ''' <summary>
    ''' Form position recorded at Load, 147 pixels above where the form first appears; the form
    ''' moves here when the virtual keyboard is shown.
    ''' </summary>
    Private mlocVirtualKeyboard As Point

    Private Sub PlayerSearch()
        ' One filled box is enough, so a search by nickname alone or by last name alone is
        ' allowed.
        If txtLastName.Text = "" And txtNickname.Text = "" Then
            SetStatusMessage("Please enter a Last Name or Nickname.", Color.Yellow)
            Exit Sub
        End If

        Try
            Dim oItem As ListViewItem
            Dim players As List(Of Player)

            Me.Cursor = Cursors.WaitCursor
            players = API.GetPlayers(gLeagueSearch, txtNickname.Text, txtLastName.Text)

            ' The list is cleared only after the API call returns, so an exception there leaves
            ' the previous results showing.
            lvwPlayers.Items.Clear()

            If players.Count > 0 Then
                SetStatusMessage(String.Format("{0} players found. Please select one.", players.Count), Color.White)

                For Each p As Player In players
                    oItem = lvwPlayers.Items.Add(p.Lastname)
                    oItem.SubItems.Add(p.Nickname)

                    If Not IsDBNull(p.SchoolName) Then
                        oItem.SubItems.Add(p.SchoolName)
                    Else
                        oItem.SubItems.Add("")
                    End If

                    ' Only the year is shown: the value is turned into a string, parsed back as a
                    ' DateTime, and its Year is taken.
                    If p.Birthdate.HasValue Then
                        oItem.SubItems.Add(CStr(DateTime.Parse(CStr(p.Birthdate.Value)).Year))
                    Else
                        oItem.SubItems.Add("")
                    End If

                    ' The id rides on the Tag so SelectPlayer can return it without a second
                    ' lookup.
                    oItem.Tag = p.gsisPlayer_id
                Next

                lvwPlayers.Select()
                ' Pre-selecting the first row lets Enter or the Select button act at once, and
                ' gives SelectPlayer its SelectedItems(0) when a single match is auto-clicked
                ' below.
                lvwPlayers.Items(0).Selected = True
            Else
                SetStatusMessage("No players found, please refine search.", Color.Yellow)
            End If

            ' The cursor is restored before the auto-select, because that click can close the
            ' form.
            Me.Cursor = Cursors.Arrow
            If lvwPlayers.Items.Count = 1 Then
                ' Exactly one match needs no choice: the click runs SelectPlayer, which closes the
                ' dialog with OK.
                btnSelect.PerformClick()
            End If

            ResizeLastColumn()
        Catch ex As Exception
            Cursor = Cursors.Arrow
            Telerik.WinControls.RadMessageBox.Show("Error looking up player in Gamevideo database." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try

    End Sub

    Private Sub btnFindPlayer_Click(sender As System.Object, e As System.EventArgs) Handles btnFindPlayer.Click
        PlayerSearch()
    End Sub

    Private Sub CloseForm()
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub SelectPlayer()
        Try
            If lvwPlayers.SelectedItems.Count = 0 Then
                SetStatusMessage("Please select a player.", Color.Yellow)
                Exit Sub
            End If


            ' Subitem 0 is the last name and 1 the nickname, in the order PlayerSearch added them.
            mLookupPlayerName = lvwPlayers.SelectedItems(0).SubItems(0).Text & ", " & lvwPlayers.SelectedItems(0).SubItems(1).Text
            mLookupGSISPlayerId = lvwPlayers.SelectedItems(0).Tag.ToString

            DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking a row runs the same path as the Select button.
    ''' </summary>
    Private Sub btnSelect_Click(sender As System.Object, e As System.EventArgs) Handles btnSelect.Click, lvwPlayers.DoubleClick

        SelectPlayer()

    End Sub

    ''' <summary>
    ''' Keys in the three shared tables are "&lt;owner name&gt; &lt;control name&gt;". A
    ''' ToolStripStatusLabel is not a Control, so its owner is its ToolStrip; other controls use
    ''' their top-level form. Taken ByRef as Object, which is why callers pass a temporary and cast
    ''' it back.
    ''' </summary>
    Private Sub removeHashTableEntries(ByRef oCtrl As Object)
        Try
            Dim owner As String

            If oCtrl.GetType.ToString = "System.Windows.Forms.ToolStripStatusLabel" Then
                owner = oCtrl.owner.Name
            Else
                owner = oCtrl.TopLevelControl.Name
            End If

            If hashOriginalLocations.ContainsKey(owner & " " & oCtrl.Name) Then
                hashOriginalLocations.Remove(owner & " " & oCtrl.Name)
            End If

            If hashOriginalSizes.ContainsKey(owner & " " & oCtrl.Name) Then
                hashOriginalSizes.Remove(owner & " " & oCtrl.Name)
            End If

            If hashOriginalFonts.ContainsKey(owner & " " & oCtrl.Name) Then
                hashOriginalFonts.Remove(owner & " " & oCtrl.Name)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Friend Sub SetTabletMode()
        Dim o As Object

        ' Label1's entry is the test for whether this form's controls were registered. If it is
        ' absent, none are removed.
        If hashOriginalLocations.ContainsKey(Label1.TopLevelControl.Name & " " & Label1.Name) Then
            ' remove entries from the hashtables so they won't be adjusted 
            o = lblSearchStatus : removeHashTableEntries(o) : lblSearchStatus = CType(o, Label)
            o = Label1 : removeHashTableEntries(o) : Label1 = CType(o, Label)
            o = txtLastName : removeHashTableEntries(o) : txtLastName = CType(o, SYRITRATextBox)
            o = Label2 : removeHashTableEntries(o) : Label2 = CType(o, Label)
            o = txtNickname : removeHashTableEntries(o) : txtNickname = CType(o, SYRITRATextBox)
            o = btnFindPlayer : removeHashTableEntries(o) : btnFindPlayer = CType(o, Button)
            o = lvwPlayers : removeHashTableEntries(o) : lvwPlayers = CType(o, SYRITRAListView)

            o = btnSelect : removeHashTableEntries(o) : btnSelect = CType(o, Button)
        End If

        ' These column widths sum to the list's width used below: 106+106+117 = 329, and 416-329-2
        ' = 85, matching what ResizeLastColumn gives the last column when the list is empty.
        Me.Width = 437

        lvwPlayers.Columns(0).Width = 106
        lvwPlayers.Columns(1).Width = 106
        lvwPlayers.Columns(2).Width = 117
        lvwPlayers.Columns(3).Width = 85

        ' Each control gets a fixed position, size and a 12-point font of its current face; the
        ' status label keeps its font because Nothing is passed.
        o = lblSearchStatus : AdjustControl(o, New Point(8, 61), New Size(232, 16), Nothing) : lblSearchStatus = CType(o, Label)
        o = Label1 : AdjustControl(o, New Point(5, 10), New Size(103, 16), New Font(Label1.Font.Name, 12, FontStyle.Regular)) : Label1 = CType(o, Label)
        o = txtLastName : AdjustControl(o, New Point(9, 31), New Size(134, 26), New Font(txtLastName.Font.Name, 12, FontStyle.Regular)) : txtLastName = CType(o, SYRITRATextBox)
        o = Label2 : AdjustControl(o, New Point(155, 10), New Size(95, 16), New Font(Label2.Font.Name, 12, FontStyle.Regular)) : Label2 = CType(o, Label)
        o = txtNickname : AdjustControl(o, New Point(159, 31), New Size(135, 26), New Font(txtNickname.Font.Name, 12, FontStyle.Regular)) : txtNickname = CType(o, SYRITRATextBox)
        o = btnFindPlayer : AdjustControl(o, New Point(310, 22), New Size(113, 39), New Font(btnFindPlayer.Font.Name, 12, FontStyle.Regular)) : btnFindPlayer = CType(o, Button)
        o = lvwPlayers : AdjustControl(o, New Point(8, 79), New Size(416, 167), New Font(lvwPlayers.Font.Name, 12, FontStyle.Regular)) : lvwPlayers = CType(o, SYRITRAListView)

        o = btnSelect : AdjustControl(o, New Point(101, 251), New Size(88, 38), New Font(btnSelect.Font.Name, 12, FontStyle.Regular)) : btnSelect = CType(o, Button)
    End Sub

    Private Sub frmPlayerLookup_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        mlocVirtualKeyboard = New Point(Me.Location.X, Me.Location.Y - 147)
        ' Both draw handlers set DrawDefault, so rows and subitems still use the standard
        ' rendering.
        lvwPlayers.OwnerDraw = True
    End Sub

    Private Sub lvwPlayers_DrawItem(sender As System.Object, e As System.Windows.Forms.DrawListViewItemEventArgs) Handles lvwPlayers.DrawItem
        e.DrawDefault = True
    End Sub

    Private Sub lvwPlayers_DrawSubItem(sender As System.Object, e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles lvwPlayers.DrawSubItem
        e.DrawDefault = True
    End Sub

    ''' <summary>
    ''' Sizes the last column to fill the rest of the list's width. It leaves 2 pixels of slack, or
    ''' 18 once the rows fill the visible area.
    ''' </summary>
    Private Sub ResizeLastColumn()
        Dim nTotalColWidth As Int16
        Try
            Dim nRowHeight As Integer
            Dim nRowCnt As Integer
            Dim nCompletePages As Integer

            '-- calculate total width of all columns
            For i As Int16 = 0 To lvwPlayers.Columns.Count - 2
                nTotalColWidth += lvwPlayers.Columns(i).Width
            Next

            If lvwPlayers.Items.Count = 0 Then
                If lvwPlayers.Columns(lvwPlayers.Columns.Count - 1).Width <> lvwPlayers.Width - nTotalColWidth - 2 Then
                    lvwPlayers.BeginUpdate()
                    lvwPlayers.Columns(lvwPlayers.Columns.Count - 1).Width = lvwPlayers.Width - nTotalColWidth - 2
                    lvwPlayers.EndUpdate()
                End If
            Else
                nRowCnt = lvwPlayers.Items.Count
                nRowHeight = lvwPlayers.Items(0).Bounds.Height
                ' Integer assignment rounds the quotient: a 160-pixel client area with 17-pixel
                ' rows gives 9.41, so 9 rows.
                nCompletePages = lvwPlayers.ClientRectangle.Height / nRowHeight

                ' With that example, 9 or more rows make the last column 416-329-18 = 69 wide in
                ' tablet layout; fewer rows give 85.
                If nRowCnt >= nCompletePages Then
                    If lvwPlayers.Columns(lvwPlayers.Columns.Count - 1).Width <> lvwPlayers.Width - nTotalColWidth - 18 Then
                        lvwPlayers.BeginUpdate()
                        lvwPlayers.Columns(lvwPlayers.Columns.Count - 1).Width = lvwPlayers.Width - nTotalColWidth - 18
                        lvwPlayers.EndUpdate()
                    End If
                Else
                    If lvwPlayers.Columns(lvwPlayers.Columns.Count - 1).Width <> lvwPlayers.Width - nTotalColWidth - 2 Then
                        lvwPlayers.BeginUpdate()
                        lvwPlayers.Columns(lvwPlayers.Columns.Count - 1).Width = lvwPlayers.Width - nTotalColWidth - 2
                        lvwPlayers.EndUpdate()
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub txtLastName_GotFocus(sender As Object, e As System.EventArgs) Handles txtLastName.GotFocus, txtNickname.GotFocus
        If gTabletMode Then
            ' The form is moved to the point saved at Load only when a virtual keyboard is shown.
            If GetKeyboardType() = KeyboardTypes.Virtual Then
                ShowVirtualKeyboard()
                Me.Location = mlocVirtualKeyboard
            End If
        End If
    End Sub

    Private Sub txtLastName_LostFocus(sender As Object, e As System.EventArgs) Handles txtLastName.LostFocus, txtNickname.LostFocus
    End Sub

    Private Sub rbtnClose_Click(sender As Object, e As EventArgs) Handles rbtnClose.Click
        CloseForm()
    End Sub

    Private Sub rbtnClose_MouseEnter(sender As Object, e As EventArgs) Handles rbtnClose.MouseEnter
        ' Hovering fills the close button with a fixed colour; MouseLeave resets it to the form's
        ' own back colour.
        rbtnClose.ButtonElement.ButtonFillElement.BackColor = Global.System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(43, Byte), Integer))
    End Sub

    Private Sub rbtnClose_MouseLeave(sender As Object, e As EventArgs) Handles rbtnClose.MouseLeave
        rbtnClose.ButtonElement.ButtonFillElement.BackColor = Me.BackColor
    End Sub

    Private Sub SetStatusMessage(ByVal MsgText As String, ByVal LabelColor As Color)
        lblSearchStatus.Text = MsgText
        lblSearchStatus.ForeColor = LabelColor
    End Sub

  
    Private Sub txtLastName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNickname.KeyPress, txtLastName.KeyPress
        ' Enter in either text box searches, so the user need not click Find.
        If e.KeyChar = ChrW(Keys.Enter) Then
            PlayerSearch()
        End If
    End Sub

    Private Sub lvwPlayers_KeyPress(sender As Object, e As KeyPressEventArgs) Handles lvwPlayers.KeyPress
        ' Enter in the list selects the highlighted row, as the Select button does.
        If e.KeyChar = ChrW(Keys.Enter) Then
            SelectPlayer()
        End If
    End Sub
End Class
