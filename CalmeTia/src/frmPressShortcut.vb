' Lets the user pick tagging shortcuts from a list of up to 24 entries built from
' gTaggingShortcuts, using the keyboard, the mouse or remote-control events passed in through the
' Friend handlers. Checking a list item raises ItemChecked, which adds that shortcut to
' mSelectedShortcuts, and unchecking removes it, so the caller reads mSelectedShortcuts once the
' form has closed. The caller sets mLocation and mRemoteName before showing the form, because Load
' reads both. The move methods treat the list as columns of 8 items. Button hints for the remote
' appear only for three named remotes and follow detect and remove events.
Imports Telerik.WinControls

Public Class frmPressShortcut
    ''' <summary>
    ''' Result collection, filled only by ItemChecked; it is emptied on Load and on Escape, so an
    ''' empty collection after close means cancelled or nothing chosen.
    ''' </summary>
    Friend mSelectedShortcuts As New TaggingShortcuts
    ''' <summary>
    ''' Applied as the form position in Load.
    ''' </summary>
    Friend mLocation As Point
    ''' <summary>
    ''' Controls whether the remote button hints are visible; set by the caller and updated by
    ''' LorleNia_Detected and LorleNia_Removed.
    ''' </summary>
    Friend mRemoteName As String

    ' use only in the case where the tagging shortcut comes from the keyboard, then this form cannot set focus to the Video...
    Private Sub frmPressShortcut_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp, ListView1.KeyUp
        ' Escape empties the selection before closing so the caller gets nothing back, while Enter
        ' closes and keeps whatever is checked.
        If e.KeyCode = Keys.Escape Then
            mSelectedShortcuts.Items.Clear()
            Me.Close()
            Return
        ElseIf e.KeyCode = Keys.Enter Then
            Me.Close()
        End If
        ' Reached for every key except Escape, whose branch returns first.
        e.Handled = True
    End Sub


    Private Sub frmPressShortcut_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress, ListView1.KeyPress
        Dim vFound As Boolean

        ' Handled here as well as in KeyUp, with the same meaning: Escape cancels by clearing the
        ' selection, Enter accepts.
        If e.KeyChar = Chr(Keys.Escape) Then
            mSelectedShortcuts.Items.Clear()
            Me.Close()
            Return
        End If
        If e.KeyChar = Chr(Keys.Enter) Then
            Me.Close()
            Return
        End If

        If e.KeyChar = Chr(Keys.Space) Then Return ' don't even bother for the spacebar (otherwise the form would close, not desired)

        Try
            vFound = False
            ' Matching ignores case through UCase, so typing "a" hits a shortcut "A"; the first
            ' matching entry in gTaggingShortcuts wins.
            For Each TaggingShortcut As TaggingShortcut In gTaggingShortcuts.Items
                If UCase(e.KeyChar.ToString) = UCase(TaggingShortcut.Shortcut) Then
                    ' The list item is found through its Tag; a valid shortcut beyond the 24 shown
                    ' still sets vFound but toggles nothing.
                    For Each vListViewItem As ListViewItem In ListView1.Items
                        If DirectCast(vListViewItem.Tag, TaggingShortcut).Shortcut = TaggingShortcut.Shortcut Then
                            ' Changing Checked raises ListView1_ItemChecked, which updates the
                            ' colour and mSelectedShortcuts.
                            vListViewItem.Checked = Not vListViewItem.Checked
                            vListViewItem.Selected = True
                            vListViewItem.Focused = True
                            Exit For
                        End If
                    Next
                    vFound = True
                    Exit For
                End If
            Next
            ' The key is marked handled whether or not it matched a shortcut.
            e.Handled = True
            If Not vFound Then
                RadMessageBox.Show("Shortcut '" & e.KeyChar.ToString & "' is not valid.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            End If
        Catch ex As Exception
            RadMessageBox.Show("Error processing tagging shortcut." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try

    End Sub

    Private Sub frmPressShortcut_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim vSize As SizeF
        Dim vG As Graphics
        Dim vFont As Font
        Dim vItemText As String

        Me.KeyPreview = True ' so that form responds to keyboard
        Me.Location = mLocation
        Try
            ListView1.Items.Clear()
            mSelectedShortcuts.Items.Clear()
            ' Used only to measure item text in the loop below.
            vFont = New Font("Microsoft Sans Serif", 14.25, FontStyle.Regular, GraphicsUnit.Point)
            vG = Me.CreateGraphics
            For Each TaggingShortcut As TaggingShortcut In gTaggingShortcuts.Items
                vItemText = TaggingShortcut.Shortcut & " - " & TaggingShortcut.Name

                vSize = vG.MeasureString(vItemText, vFont)
                ' Trims one character at a time from the right until the text measures 140 or
                ' less, so the shortcut key at the start is kept and only the name gets cut.
                While vSize.Width > 140
                    vItemText = Microsoft.VisualBasic.Left(vItemText, vItemText.Length - 1)
                    vSize = vG.MeasureString(vItemText, vFont)
                End While

                ' The Tag holds the TaggingShortcut so that key handling and ItemChecked can map a
                ' list item back to its shortcut.
                ListView1.Items.Add(vItemText).Tag = TaggingShortcut

                ' 3 * 8 = 24 items, which fits the 8-item step used by MoveToRight and MoveToLeft.
                If ListView1.Items.Count = 3 * 8 Then Exit For ' only show a few shortcuts so that user doesn't have to hunt for shortcut
            Next
            vFont.Dispose()
            vG.Dispose()

            ' Hints are shown only for these three remote names, the same rule LorleNia_Detected
            ' applies.
            If mRemoteName <> "Xbox 360" And mRemoteName <> "ShuttlePRO V2" And mRemoteName <> "ShuttleXpress" Then
                Me.picGreenButton.Visible = False
                Me.lblSelect.Visible = False
                Me.picRedButton.Visible = False
                Me.lblDone.Visible = False
            Else
                Me.picGreenButton.Visible = True
                Me.lblSelect.Visible = True
                Me.picRedButton.Visible = True
                Me.lblDone.Visible = True
            End If

        Catch ex As Exception
            RadMessageBox.Show("Error loading tagging shortcuts." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
        ' Selecting the first item and focusing the list gives the move methods a starting
        ' FocusedItem.
        If ListView1.Items.Count > 0 Then ListView1.Items(0).Selected = True
        ListView1.Focus()
    End Sub

    Friend Sub MoveToNextItem()
        ' Stops at the last item instead of wrapping around.
        If ListView1.FocusedItem.Index >= ListView1.Items.Count - 1 Then Return
        ListView1.FocusedItem = ListView1.Items(ListView1.FocusedItem.Index + 1)
        ListView1.Items(ListView1.FocusedItem.Index).Selected = True
    End Sub

    Friend Sub MoveToPreviousItem()
        ' Stops at the first item instead of wrapping around.
        If ListView1.FocusedItem.Index <= 0 Then Return
        ListView1.FocusedItem = ListView1.Items(ListView1.FocusedItem.Index - 1)
        ListView1.Items(ListView1.FocusedItem.Index).Selected = True
    End Sub


    Friend Sub MoveToRight()
        ' Jumps 8 items forward and clamps to the last item; with 20 items at index 15, 23 > 19,
        ' so focus moves to index 19.
        If ListView1.FocusedItem.Index + 8 > ListView1.Items.Count - 1 Then
            ListView1.FocusedItem = ListView1.Items(ListView1.Items.Count - 1)
        Else
            ListView1.FocusedItem = ListView1.Items(ListView1.FocusedItem.Index + 8)
        End If
        ListView1.Items(ListView1.FocusedItem.Index).Selected = True
    End Sub
    Friend Sub MoveToLeft()
        ' Jumps 8 items back and clamps to the first; from index 5, 5 - 8 < 0, so focus moves to
        ' index 0.
        If ListView1.FocusedItem.Index - 8 < 0 Then
            ListView1.FocusedItem = ListView1.Items(0)
        Else
            ListView1.FocusedItem = ListView1.Items(ListView1.FocusedItem.Index - 8)
        End If
        ListView1.Items(ListView1.FocusedItem.Index).Selected = True
    End Sub
    Friend Sub SelectCurrentItem()
        ' Toggling Checked raises ListView1_ItemChecked, which does the actual add or remove.
        ListView1.FocusedItem.Checked = Not ListView1.FocusedItem.Checked
    End Sub
    Private Sub ListView1_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView1.ItemChecked
        Dim vTaggingShortcut As TaggingShortcut

        ' Items without a TaggingShortcut in their Tag are ignored.
        vTaggingShortcut = e.Item.Tag

        If vTaggingShortcut Is Nothing Then Exit Sub

        ' Checked items turn yellow and unchecked ones white; the lookup by Shortcut, Name and
        ' MediaItemID keeps the same shortcut from being added twice.
        If e.Item.Checked Then
            e.Item.ForeColor = Color.Yellow
            If mSelectedShortcuts.GetTaggingShortcut(vTaggingShortcut.Shortcut, vTaggingShortcut.Name, vTaggingShortcut.MediaItemID) Is Nothing Then
                mSelectedShortcuts.Items.Add(vTaggingShortcut)
            End If
        Else
            e.Item.ForeColor = Color.White
            If mSelectedShortcuts.GetTaggingShortcut(vTaggingShortcut.Shortcut, vTaggingShortcut.Name, vTaggingShortcut.MediaItemID) IsNot Nothing Then
                mSelectedShortcuts.Items.Remove(vTaggingShortcut)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Up and down move one item, left and right move by 8, A toggles the focused item, and B
    ''' closes the form while keeping the selection.
    ''' </summary>
    Friend Sub XBox360ButtonDown(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_XBox360ButtonDownEvent)
        Select Case e.button
            Case LorleNia.XBox360Button.up
                MoveToPreviousItem()
            Case LorleNia.XBox360Button.down
                MoveToNextItem()
            Case LorleNia.XBox360Button.left
                MoveToLeft()
            Case LorleNia.XBox360Button.right
                MoveToRight()
            Case LorleNia.XBox360Button.a
                SelectCurrentItem()
            Case LorleNia.XBox360Button.b
                Me.Close()
        End Select

    End Sub
    Friend Sub ShuttleButtonDown(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_ShuttleButtonDownEvent)
        ' The flag chooses between two button layouts; neither one has a left or right move.
        If gShuttleXpressPresent Then
            Select Case e.button
                Case LorleNia.ShuttleButton.OneTouch20
                    SelectCurrentItem()
                Case LorleNia.ShuttleButton.OneTouch21
                    MoveToNextItem()
                Case LorleNia.ShuttleButton.OneTouch23
                    MoveToPreviousItem()
                Case LorleNia.ShuttleButton.OneTouch22
                    Me.Close()
            End Select
        Else
            Select Case e.button
                Case LorleNia.ShuttleButton.OneTouch10
                    SelectCurrentItem()
                Case LorleNia.ShuttleButton.OneTouch13
                    MoveToNextItem()
                Case LorleNia.ShuttleButton.OneTouch12
                    MoveToPreviousItem()
                Case LorleNia.ShuttleButton.OneTouch11
                    Me.Close()
            End Select
        End If
    End Sub
    Friend Sub LorleNia_Detected(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_DetectedEvent)
        mRemoteName = GetRemoteName(e.remote.Remote)
        ' Shows the hints for the three supported remotes; any other remote leaves them as they
        ' are.
        If mRemoteName = "Xbox 360" Or mRemoteName = "ShuttlePRO V2" Or mRemoteName = "ShuttleXpress" Then
            Me.picGreenButton.Visible = True
            Me.lblSelect.Visible = True
            Me.picRedButton.Visible = True
            Me.lblDone.Visible = True
        End If
    End Sub
    Friend Sub LorleNia_Removed(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_RemovedEvent)
        ' Clearing the name and hiding the hints keeps the form in step with the same test used by
        ' Load.
        mRemoteName = ""
        Me.picGreenButton.Visible = False
        Me.lblSelect.Visible = False
        Me.picRedButton.Visible = False
        Me.lblDone.Visible = False
    End Sub



    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
        ' Closes the form without clearing, so checked shortcuts stay in mSelectedShortcuts.
        Me.Close()
    End Sub
End Class
