' Handles the buttons, keys and menu commands of a form that trims a playlist video into one or
' more clips. The shared state is arrClips with its selected index mCurClip, the
' mInitMarkIn/mInitMarkOut range loaded in the player, and the flags mUnsavedData, mMarkInChanged
' and mMarkOutChanged. Trackbar values are kept relative to mInitMarkIn, so each seek converts
' between absolute player frames and trackbar offsets. SaveData writes the clips back to the
' owning frmPlayLists, and the previous/next handlers then clear all state and call
' CalroMex_Initialized to load the newly selected playlist item.
Imports Telerik.WinControls
Imports JalnoTra
Imports CalmeTia.Models

Partial Public Class frmTrimVideo
    Inherits Form
    Implements ISubscriber

    ''' <summary>
    ''' Selects the clicked thumbnail as the current clip. Any exception is swallowed, so a failure
    ''' leaves the earlier selection partly in place.
    ''' </summary>
    Private Sub ClickFrame(Sender As Object, e As EventArgs)
        Try
            ' Playback is paused first, so that loading the clip's marks does not race a running
            ' player.
            If CalroMex.PlayRate > 0 Then
                btnPause_Click(Sender, e)
            End If

            Dim pB As PictureBox = CType(Sender, PictureBox)
            panelClips.ScrollControlIntoView(pB)


            'Show selected image to user
            Dim oGraphics As Graphics = panelClips.CreateGraphics
            'clear any previously selected frame borders by overwriting them with the background color
            oGraphics.Clear(panelClips.BackColor)

            'Draw a new border around selected frame.
            Dim p As New Pen(Color.RoyalBlue, 5)
            ' The rectangle starts 3 px outside the thumbnail and is drawn with a 5 px pen, so the
            ' border surrounds the image. The panel is cleared beforehand, which removes the
            ' border from the previously selected thumbnail.
            oGraphics.DrawRectangle(p, New Rectangle(pB.Location.X - 3, pB.Location.Y - 3, pB.Width + 5, pB.Height + 5))
            p.Dispose()
            oGraphics.Dispose()

            'store control's index for later delete operation.
            mCurClip = CShort(pB.Tag)

            'Load the MarkIn and MarkOut for this clip into the form.  DO NOT LOAD A NEW VIDEO IN THE PLAYER!!!
            Dim lClip As Clip = arrClips.Item(mCurClip)
            ' Only the marks are loaded into the trackbar. The media range already in the player
            ' is left as it is.
            LoadClip(lClip.mMarkIn, lClip.mMarkOut)
            oVideoTrimTrackBar.PaintMarkInMarkOut()

            ClearTelestration()
            mCurTelestration = -1
            panelTelestrations.Refresh()
            btnUpdateTelestration.Enabled = False
            ' Telestration saving and clearing are enabled only while the first clip (index 0) is
            ' selected. Every other clip disables them.
            If mCurClip > 0 Then
                btnSaveTelestration.Enabled = False
                btnClearTelestration.Enabled = False
                SyritraGroupBox1.Enabled = False
            Else
                btnSaveTelestration.Enabled = True
                btnClearTelestration.Enabled = True
                SyritraGroupBox1.Enabled = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns how many playlist items were added, which is 0 when there is a single clip or when
    ''' an exception is caught and reported here instead of being passed to the caller.
    ''' </summary>
    Private Function SaveData() As Short
        Try
            Dim lClip As Clip
            Dim mCounter As Short = 0

            If arrClips.Count = 1 Then
                ' With one clip, a mark is written back only when its flag is set and the trackbar
                ' mark, made absolute again, differs from the stored value. The value written is the
                ' clip's own mark.
                If mMarkInChanged And mVideoClip.MarkIn <> oVideoTrimTrackBar.mMarkIn + mInitMarkIn Then
                    lClip = arrClips(0)

                    mVideoClip.MarkIn = lClip.mMarkIn
                End If

                If mMarkOutChanged And mVideoClip.MarkOut <> oVideoTrimTrackBar.mMarkOut + mInitMarkIn Then
                    lClip = arrClips(0)

                    mVideoClip.MarkOut = lClip.mMarkOut
                End If
            Else
                ' With several clips, clip 0 always overwrites the current item's marks, whatever
                ' the change flags say.
                lClip = arrClips.Item(0)
                mVideoClip.MarkIn = lClip.mMarkIn
                mVideoClip.MarkOut = lClip.mMarkOut

                Dim lPlaylistFrm As frmPlayLists = CType(Owner, frmPlayLists)

                Dim lMediaItem As JalnoTra.VideoClip
                Dim i As Short
                ' One duplicate of the current playlist item is made for each clip after the
                ' first. For example, 3 clips give 2 duplicates and a return value of 2.
                For i = 1 To CShort(arrClips.Count - 1)
                    lPlaylistFrm.DuplicateCurrentMediaItem()
                    mCounter += 1
                Next i

                For i = 1 To CShort(arrClips.Count - 1)
                    ' Reads the item i places after the selected one and gives it clip i's marks,
                    ' so clip 1 goes to the next item, clip 2 to the one after, and so on.
                    lMediaItem = lPlaylistFrm.rlvwPlaylistItems.Items.Item(lPlaylistFrm.rlvwPlaylistItems.Items.IndexOf(lPlaylistFrm.rlvwPlaylistItems.SelectedItems.Item(0)) + i).Tag
                    lClip = arrClips(i)
                    lMediaItem.MarkIn = lClip.mMarkIn
                    lMediaItem.MarkOut = lClip.mMarkOut
                Next i
            End If

            SaveData = mCounter

        Catch ex As Exception
            RadMessageBox.Show("Error saving changes." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try

    End Function

    ''' <summary>
    ''' mUnsavedData is cleared before Close, so FormClosing does not ask for confirmation a second
    ''' time.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            SaveData()
            mUnsavedData = False
            Me.Close()
        Catch ex As Exception
            RadMessageBox.Show("Error saving edited media items." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            ' The prompt appears only when there are unsaved changes. Answering No leaves the form
            ' open.
            If mUnsavedData Then
                Dim dr As DialogResult = RadMessageBox.Show(Me, "Are you sure you want to cancel and lose your changes?", "", MessageBoxButtons.YesNo, RadMessageIcon.Question, MessageBoxDefaultButton.Button1, RightToLeft.No)
                If dr = DialogResult.No Then Exit Sub
            End If

            mUnsavedData = False
            Me.Close()

        Catch ex As Exception
            ' Any exception still closes the form.
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Saves if the user agrees, then loads the playlist item that follows the current one and any
    ''' duplicates SaveData just added.
    ''' </summary>
    Private Sub btnNextMediaItem_Click(sender As Object, e As EventArgs) Handles btnNextMediaItem.Click
        Try
            Dim lPlaylistFrm As frmPlayLists = CType(Owner, frmPlayLists)
            Dim lMediaItem As Telerik.WinControls.UI.ListViewDataItem = Nothing
            Dim lItemIndex As Integer = lPlaylistFrm.rlvwPlaylistItems.Items.IndexOf(lPlaylistFrm.rlvwPlaylistItems.SelectedItems.Item(0))

            ' Does nothing on the last playlist item.
            If lItemIndex = (lPlaylistFrm.rlvwPlaylistItems.Items.Count - 1) Then
                Exit Sub
            End If

            Dim lVideoMediaClip As JalnoTra.VideoClip
            Dim mClipsAdded As Short = 0

            If mUnsavedData Then
                mfrmSaveEditVideoClip = New frmSaveEditVideoClip

                Try
                    If mfrmSaveEditVideoClip.ShowDialog() = DialogResult.Yes Then

                        ' Changes are saved only when the dialog returns Yes. Any other answer
                        ' discards them.
                        mClipsAdded = SaveData()

                    End If
                Catch ex As Exception
                Finally
                    mfrmSaveEditVideoClip.Dispose()
                    mfrmSaveEditVideoClip = Nothing
                End Try
            End If

            If mClipsAdded = 0 Then
                lMediaItem = lPlaylistFrm.rlvwPlaylistItems.Items.Item(lItemIndex + 1)
            Else
                ' Skips the duplicates SaveData added. For example, if the current index is 4 and
                ' 2 clips were added, item 7 is loaded.
                lMediaItem = lPlaylistFrm.rlvwPlaylistItems.Items.Item(lItemIndex + mClipsAdded + 1)
            End If

            lPlaylistFrm.rlvwPlaylistItems.SelectedItems.Clear()
            lPlaylistFrm.rlvwPlaylistItems.SelectedItem = lMediaItem

            ' The new item's marks become the initial range that later trackbar offsets are
            ' measured from.
            lVideoMediaClip = lMediaItem.Tag
            mVideoClip = lVideoMediaClip
            mFileRelPath = lVideoMediaClip.RelativePath
            mInitMarkIn = lVideoMediaClip.MarkIn
            mInitMarkOut = lVideoMediaClip.MarkOut

            ' All clip and mark state is reset, so CalroMex_Initialized starts from an empty clip
            ' list.
            arrClips.Clear()
            panelClips.Controls.Clear()
            mUnsavedData = False
            mCurClip = 0
            mMarkInChanged = False
            mMarkOutChanged = False

            arrTelestrations.Clear()
            panelTelestrations.Controls.Clear()
            LoadTelestrationsFromDB()

            CalroMex_Initialized(sender, e)
        Catch ex As Exception
            RadMessageBox.Show("Error loading next playlist media item." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors btnNextMediaItem_Click, but the count returned by SaveData is ignored and the target
    ''' is always the item just before the selected index.
    ''' </summary>
    Private Sub btnPrevMediaItem_Click(sender As Object, e As EventArgs) Handles btnPrevMediaItem.Click
        Try
            Dim lPlaylistFrm As frmPlayLists = CType(Owner, frmPlayLists)
            Dim lItemIndex As Integer = lPlaylistFrm.rlvwPlaylistItems.Items.IndexOf(lPlaylistFrm.rlvwPlaylistItems.SelectedItems.Item(0))

            ' Does nothing on the first playlist item.
            If lItemIndex = 0 Then
                Exit Sub
            End If

            If mUnsavedData Then
                mfrmSaveEditVideoClip = New frmSaveEditVideoClip

                Try
                    If mfrmSaveEditVideoClip.ShowDialog() = DialogResult.Yes Then
                        SaveData()
                    End If
                Catch ex As Exception
                Finally
                    mfrmSaveEditVideoClip.Dispose()
                    mfrmSaveEditVideoClip = Nothing
                End Try
            End If

            Dim lMediaItem As Telerik.WinControls.UI.ListViewDataItem = lPlaylistFrm.rlvwPlaylistItems.Items.Item(lItemIndex - 1)

            lPlaylistFrm.rlvwPlaylistItems.SelectedItems.Clear()
            lPlaylistFrm.rlvwPlaylistItems.SelectedItem = lMediaItem

            Dim lVideoMediaClip As JalnoTra.VideoClip = lMediaItem.Tag
            mVideoClip = lVideoMediaClip
            mFileRelPath = lVideoMediaClip.RelativePath
            mInitMarkIn = lVideoMediaClip.MarkIn
            mInitMarkOut = lVideoMediaClip.MarkOut

            arrClips.Clear()
            panelClips.Controls.Clear()
            mUnsavedData = False
            mCurClip = 0
            mMarkInChanged = False
            mMarkOutChanged = False

            arrTelestrations.Clear()
            panelTelestrations.Controls.Clear()
            LoadTelestrationsFromDB()

            CalroMex_Initialized(sender, e)

        Catch ex As Exception
            RadMessageBox.Show("Error loading previous playlist media item." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Answering No sets e.Cancel, which keeps the form open with its state intact. Otherwise
    ''' clips, telestrations and the player media are cleared, so a reused instance starts empty.
    ''' </summary>
    Private Sub frmTrimVideo_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If mUnsavedData Then
            Dim dr As DialogResult = RadMessageBox.Show(Me, "Are you sure you want to cancel and lose your changes?", gAppName, MessageBoxButtons.YesNo, RadMessageIcon.Question, MessageBoxDefaultButton.Button1)
            If dr = DialogResult.No Then
                e.Cancel = True
                Return
            End If
        End If

        Try
            arrClips.Clear()
            panelClips.Controls.Clear()
            mUnsavedData = False
            mCurClip = 0
            mMarkInChanged = False
            mMarkOutChanged = False

            arrTelestrations.Clear()
            panelTelestrations.Controls.Clear()
            ClearTelestration()

            CalroMex.ClearMedia()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Steps one frame forward. Only a play rate of exactly 1 is stopped with Play(0) first; any
    ''' other rate keeps playing.
    ''' </summary>
    Private Sub btnNextFrame_Click(sender As Object, e As EventArgs) Handles btnNextFrame.Click
        Try
            If CalroMex.PlayRate = 1 Then
                CalroMex.Play(0)
            End If

            CalroMex.Position += 1
            updatePositionLabel()
            ' Converts the absolute frame back into a trackbar offset. For example, with
            ' mInitMarkIn 300 and a position of 451, the trackbar is set to 151.
            oVideoTrimTrackBar.TrackBar1.Value = CalroMex.Position - mInitMarkIn

            enableDisableSetMarkBtns()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnPrevFrame_Click(sender As Object, e As EventArgs) Handles btnPrevFrame.Click
        Try
            If CalroMex.PlayRate = 1 Then
                CalroMex.Play(0)
            End If

            ' Steps one frame back. The trackbar is set to the same offset it would get from
            ' forward stepping, measured from mInitMarkIn.
            CalroMex.Position -= 1
            updatePositionLabel()
            oVideoTrimTrackBar.TrackBar1.Value = CalroMex.Position - mInitMarkIn

            enableDisableSetMarkBtns()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnGoToMarkIn_Click(sender As Object, e As EventArgs) Handles btnGoToMarkIn.Click
        Try
            If CalroMex.PlayRate = 1 Then
                CalroMex.Play(0)
            End If

            ' Trackbar marks are relative, so the mark-in offset is added to mInitMarkIn. For
            ' example, an offset of 50 with mInitMarkIn 300 seeks to frame 350.
            CalroMex.Position = oVideoTrimTrackBar.mMarkIn + mInitMarkIn
            updatePositionLabel()
            oVideoTrimTrackBar.TrackBar1.Value = CalroMex.Position - mInitMarkIn

            enableDisableSetMarkBtns()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnGoToMarkOut_Click(sender As Object, e As EventArgs) Handles btnGoToMarkOut.Click
        Try
            If CalroMex.PlayRate = 1 Then
                CalroMex.Play(0)
            End If

            ' Seeks to the mark-out in the same way: mMarkOut plus mInitMarkIn.
            CalroMex.Position = oVideoTrimTrackBar.mMarkOut + mInitMarkIn
            updatePositionLabel()
            oVideoTrimTrackBar.TrackBar1.Value = CalroMex.Position - mInitMarkIn

            enableDisableSetMarkBtns()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub mnuDelClip_Click(sender As Object, e As EventArgs) Handles mnuDelClip.Click
        Try
            ' The last remaining clip cannot be deleted, so arrClips never becomes empty.
            If arrClips.Count = 1 Then Exit Sub

            Dim oPicBox As PictureBox = CType(arrClips.Item(mCurClip), Clip).mPicBox
            Dim i As Short = 0
            panelClips.Controls.Remove(oPicBox)

            arrClips.RemoveAt(mCurClip)

            'shift all thumbnails up
            For i = mCurClip To CShort(arrClips.Count - 1)
                oPicBox = CType(arrClips.Item(i), Clip).mPicBox
                oPicBox.Location -= New Size(0, oPicBox.Height + 10)
            Next i

            'decriment the tags of the clips in order to correct the cursor
            If arrClips.Count > 0 Then
                ' Selection moves to the clip before the deleted one, or stays at 0. For example,
                ' deleting index 1 of 3 selects index 0; deleting index 0 selects the new first
                ' clip.
                If mCurClip <> 0 Then mCurClip -= 1
            End If
            i = 0
            ' Tags are renumbered to match positions in arrClips, because ClickFrame reads the tag
            ' as the clip index.
            For Each oClip As Clip In arrClips
                oClip.mPicBox.Tag = i
                i += 1
            Next
            oPicBox = CType(arrClips.Item(mCurClip), Clip).mPicBox
            panelClips.ScrollControlIntoView(oPicBox)
            ClickFrame(oPicBox, e)
        Catch ex As Exception
            RadMessageBox.Show("Unable to delete current Clip." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
    End Sub

    Private Sub frmTrimVideo_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' The Delete key removes the current clip like the menu command, but asks for
            ' confirmation first. Exceptions are swallowed here rather than reported.
            If e.KeyCode = Keys.Delete Then
                If arrClips.Count = 1 Then Exit Sub

                Dim dr As DialogResult = RadMessageBox.Show(Me, "Are you sure you want to delete the selected Clip?", "Delete Clip?", MessageBoxButtons.YesNo, RadMessageIcon.Question, MessageBoxDefaultButton.Button1, RightToLeft.No)
                If dr = DialogResult.Yes Then
                    Dim oPicBox As PictureBox = CType(arrClips.Item(mCurClip), Clip).mPicBox
                    Dim i As Short = 0
                    panelClips.Controls.Remove(oPicBox)

                    arrClips.RemoveAt(mCurClip)

                    'shift all thumbnails up
                    For i = mCurClip To CShort(arrClips.Count - 1)
                        oPicBox = CType(arrClips.Item(i), Clip).mPicBox
                        oPicBox.Location -= New Size(0, oPicBox.Height + 10)
                    Next i

                    'decriment the tags of the clips in order to correct the cursor
                    If arrClips.Count > 0 Then
                        If mCurClip <> 0 Then mCurClip -= 1
                    End If
                    i = 0
                    For Each oClip As Clip In arrClips
                        oClip.mPicBox.Tag = i
                        i += 1
                    Next
                    oPicBox = CType(arrClips.Item(mCurClip), Clip).mPicBox
                    panelClips.ScrollControlIntoView(oPicBox)
                    ClickFrame(oPicBox, e)
                End If
            ElseIf e.KeyCode = Keys.J And e.Control = True Then
                JumpToPosition()
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the jump dialog with the current position and duration. Of the four targets, the first
    ''' one not set to -1 is applied, checked in this order: seconds, frame, presentation time
    ''' stamp, then timecode.
    ''' </summary>
    Private Sub JumpToPosition() Handles toolJumpToPosition.Click
        If CalroMex.CurrentMedia = "" Then
            RadMessageBox.Show("No media is currently loaded in the player.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            Return
        End If

        Dim lfrmJumpToPosition As New frmJumpToPosition
        Try
        lfrmJumpToPosition.mCurPositionFrames = CalroMex.Position
        lfrmJumpToPosition.mMaxPositionFrames = CalroMex.Duration

        lfrmJumpToPosition.mCurPositionSMPTE = CalroMex.PositionSMPTEDrop
        lfrmJumpToPosition.mMaxPositionSeconds = CalroMex.DurationSeconds
        lfrmJumpToPosition.mMaxPositionSMPTE = CalroMex.DurationSMPTEDrop

        ' Playback is stopped with Play(0) before the modal dialog opens.
        CalroMex.Play(0)

        If lfrmJumpToPosition.ShowDialog(Me) = DialogResult.OK Then

            If lfrmJumpToPosition.mJumpSeconds <> -1 Then
                CalroMex.PositionSeconds = lfrmJumpToPosition.mJumpSeconds

            ElseIf lfrmJumpToPosition.mJumpFrame <> -1 Then
                CalroMex.Position = lfrmJumpToPosition.mJumpFrame

            ElseIf lfrmJumpToPosition.mJumpPTS <> -1 Then
                Dim lframe As Integer = CalroMex.PresentationTimeStampToFrameNumber(lfrmJumpToPosition.mJumpPTS)
                ' A PTS converted to frame 0 is reported as beyond the video. Frames outside the
                ' range in any other way are ignored without a message.
                If lframe > 0 And lframe < lfrmJumpToPosition.mMaxPositionFrames Then
                    CalroMex.Position = lframe

                    Dim lVideoFrame As CalroMex.VideoFrameInformation = CalroMex.CurrentVideoFrameInformation

                    ' After seeking, the frame's actual time stamp is checked. A difference of
                    ' more than 1 from the requested value is reported, but the seek is kept.
                    If Math.Abs(lVideoFrame.presentation_time_stamp - lfrmJumpToPosition.mJumpPTS) > 1 Then
                        RadMessageBox.Show("Unable to jump to PTS value. Requested: " & lfrmJumpToPosition.mJumpPTS & " Actual: " & lVideoFrame.presentation_time_stamp, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                    End If
                ElseIf lframe = 0 Then
                    RadMessageBox.Show("PTS value is beyond currently loaded video.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                End If

            Else
                Dim lframe As Integer = CalculateFrame(lfrmJumpToPosition.mJumpTimecode)
                ' A timecode with no matching keyframe gives -1 from CalculateFrame, which is
                ' ignored without a message.
                If lframe >= 0 And lframe < lfrmJumpToPosition.mMaxPositionFrames Then
                    CalroMex.Position = lframe
                ElseIf lframe >= lfrmJumpToPosition.mMaxPositionFrames Then
                    RadMessageBox.Show("Timecode value is beyond currently loaded video.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                End If

            End If

            ' The trackbar is resynced after every accepted dialog, even when no seek happened.
            oVideoTrimTrackBar.TrackBar1.Value = CalroMex.Position - mInitMarkIn
        End If
        Finally
            lfrmJumpToPosition.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Interprets mJumpTimecode as TimeSpan ticks and returns the number of the keyframe whose
    ''' timecode is nearest to it, or -1 when no keyframe timecode exists.
    ''' </summary>
    Private Function CalculateFrame(ByVal mJumpTimecode As Long) As Integer
        Dim lframe As Double = -1

        Dim lTimeValue As New TimeSpan(mJumpTimecode)

        Dim oArrTC() As CalroMex.SmpteTimecode = CalroMex.KeyFrameSmpteTimecode

        Dim maxIndex As Integer = oArrTC.Count - 1

        ' Starts from the last keyframe's number. Encoded numbering is preferred, and display
        ' numbering is used only when the encoded list is empty or too short.
        If CalroMex.KeyFrameNumbersEncoded.Length <> 0 And maxIndex < CalroMex.KeyFrameNumbersEncoded.Length Then
            lframe = CalroMex.KeyFrameNumbersEncoded(maxIndex)
        ElseIf CalroMex.KeyFrameNumbersDisplay.Length <> 0 And maxIndex < CalroMex.KeyFrameNumbersDisplay.Length Then
            lframe = CalroMex.KeyFrameNumbersDisplay(maxIndex)
        End If

        Dim lKeyFrameMatched As Integer = -1
        Dim ldifference As TimeSpan = TimeSpan.MaxValue
        Dim th As TimeSpan
        ' th is the requested time with its hours moved by 24: down when the first keyframe's hour
        ' is above 12, up otherwise. Its days and fractional seconds are dropped.
        If oArrTC.FirstOrDefault.hours > 12 Then
            th = New TimeSpan(lTimeValue.Hours - 24, lTimeValue.Minutes, lTimeValue.Seconds)
        Else
            th = New TimeSpan(lTimeValue.Hours + 24, lTimeValue.Minutes, lTimeValue.Seconds)
        End If

        For i As Integer = 0 To oArrTC.Count - 1
            Dim lTs As CalroMex.SmpteTimecode = oArrTC(i)
            ' Keyframe times are compared at whole seconds only, ignoring their frame field.
            Dim t As New TimeSpan(lTs.hours, lTs.minutes, lTs.seconds)

            ' Keeps the keyframe with the smallest distance so far. The shifted time th is tried
            ' only when the direct distance does not improve. For example, a request of 00:00:10
            ' against keyframes at 0, 8 and 16 seconds gives distances 10, 2 and 6, so index 1 is
            ' chosen.
            If (lTimeValue - t).Duration < ldifference Then
                lKeyFrameMatched = i
                ldifference = (lTimeValue - t).Duration

            ElseIf (th - t).Duration < ldifference Then
                lKeyFrameMatched = i
                ldifference = (th - t).Duration
            End If
        Next


        If lKeyFrameMatched > -1 Then
            If CalroMex.KeyFrameNumbersEncoded.Length <> 0 And lKeyFrameMatched < CalroMex.KeyFrameNumbersEncoded.Length Then
                lframe = CalroMex.KeyFrameNumbersEncoded(lKeyFrameMatched)
            ElseIf CalroMex.KeyFrameNumbersDisplay.Length <> 0 And lKeyFrameMatched < CalroMex.KeyFrameNumbersDisplay.Length Then
                lframe = CalroMex.KeyFrameNumbersDisplay(lKeyFrameMatched)
            End If
        Else
            lframe = -1
        End If

        ' Convert.ToInt32 rounds the Double frame number to the nearest integer.
        Return Convert.ToInt32(lframe)
    End Function

    ''' <summary>
    ''' The instance is reused and FormClosing clears its state, so when it is shown again the
    ''' item is loaded as btnNextMediaItem loads one. The first showing is loaded by the player's
    ''' Initialized event instead.
    ''' </summary>
    Private Sub frmTrimVideo_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Not mPlayerInitiliazed OrElse arrClips.Count > 0 Then Exit Sub

        arrTelestrations.Clear()
        panelTelestrations.Controls.Clear()
        LoadTelestrationsFromDB()

        CalroMex_Initialized(sender, e)
    End Sub

    ''' <summary>
    ''' Playback keys are forwarded to the subscribers, as the other forms forward them. The
    ''' dialog built without a notifier has no one to forward to.
    ''' </summary>
    Private Sub frmTrimVideo_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If notifier IsNot Nothing AndAlso Helpers.IsVideoPlaybackKey(e) Then
            notifier.Notify(Of KeyEventArgs)(Me, MessageType.VideoPlaybackKeyUp, e)
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Moves the current clip's mark-in back by 10 seconds of frames, but not before the start of
    ''' the media. When the clip then starts before mInitMarkIn, the range loaded in the player
    ''' and the trackbar grow with it.
    ''' </summary>
    Private Sub btnAddLeader_Click(sender As Object, e As EventArgs) Handles btnAddLeader.Click
        Try
            If CalroMex.PlayRate > 0 Then btnPause_Click(sender, e)

            Dim oClip As Clip = arrClips.Item(mCurClip)
            ' Ten seconds of frames at a rate of 30 is 300 frames. A mark-in of 1000 becomes 700,
            ' and 200 is clamped to 0.
            oClip.mMarkIn = Math.Max(0, oClip.mMarkIn - CInt(10 * CalroMex.FrameRate))
            If oClip.mMarkIn < mInitMarkIn Then
                mInitMarkIn = oClip.mMarkIn
                ' The player is reloaded with the widened range, so trackbar offsets measured from
                ' the new mInitMarkIn stay valid.
                CalroMex.SetCurrentMedia(mFilePath, mInitMarkIn, mInitMarkOut)
            End If

            LoadClip(oClip.mMarkIn, oClip.mMarkOut)
            oVideoTrimTrackBar.PaintMarkInMarkOut()
            mMarkInChanged = True
            mUnsavedData = True
        Catch ex As Exception
            RadMessageBox.Show("Unable to add a leader to the video clip." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the current clip's mark-out forward by 10 seconds of frames, but not past the end of
    ''' the media, which the player reports as its duration when loaded to the end (-1).
    ''' </summary>
    Private Sub btnAddTrailer_Click(sender As Object, e As EventArgs) Handles btnAddTrailer.Click
        Try
            If CalroMex.PlayRate > 0 Then btnPause_Click(sender, e)

            Dim oClip As Clip = arrClips.Item(mCurClip)
            CalroMex.SetCurrentMedia(mFilePath, mInitMarkIn, -1)
            ' For example, with a duration of 5000, a mark-out of 4900 and a rate of 25, the
            ' result is min(5000, 5150) = 5000.
            oClip.mMarkOut = Math.Min(CalroMex.Duration, oClip.mMarkOut + CInt(10 * CalroMex.FrameRate))
            ' The loaded range only grows. The player is then reloaded with that range in place of
            ' the open-ended one used to read the duration.
            mInitMarkOut = Math.Max(mInitMarkOut, oClip.mMarkOut)
            CalroMex.SetCurrentMedia(mFilePath, mInitMarkIn, mInitMarkOut)

            LoadClip(oClip.mMarkIn, oClip.mMarkOut)
            oVideoTrimTrackBar.PaintMarkInMarkOut()
            mMarkOutChanged = True
            mUnsavedData = True
        Catch ex As Exception
            RadMessageBox.Show("Unable to add a trailer to the video clip." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
    End Sub
End Class
