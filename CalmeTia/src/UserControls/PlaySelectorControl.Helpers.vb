Imports System.Drawing.Imaging

Namespace UserControls
    Partial Public Class PlaySelectorControl

        ''' <summary>
        ''' Back colour of the Filter button: the tile colour when all plays show, the playing
        ''' colour when a filter is active.
        ''' </summary>
        Private ReadOnly FilterInactiveColor As Color = Color.FromArgb(54, 65, 78)
        Private ReadOnly FilterActiveColor As Color = Color.FromArgb(5, 118, 185)

        ''' <summary>
        ''' Shows the not-found labels over the player with the missing file's path or, with no
        ''' path, the views that had no video, and clears the player.
        ''' </summary>
        Private Sub ShowVideoNotFound(ByVal sFileName As String, ByVal sViewNotFound As String)
            If sFileName <> "" Then
                rlblVideoNotFoundPath.Text = sFileName
            Else
                rlblVideoNotFoundPath.Text = "No video was found for views: '" & sViewNotFound & "'"
            End If
            rlblVideoNotFound.Visible = True
            rlblVideoNotFoundPath.Visible = True
            rlblVideoNotFound.BringToFront()
            rlblVideoNotFoundPath.BringToFront()
            CalroMex.ClearMedia()
        End Sub

        ''' <summary>
        ''' A tag from a remote adds the current play to a playlist, as the Add To Playlist menu.
        ''' </summary>
        Private Sub TagCurrentPlay()
            ShowAddToPlaylistDialog()
        End Sub

        ''' <summary>
        ''' Ends the stroke in progress as if the button were released and shows the drawing on
        ''' the player.
        ''' </summary>
        Private Sub TelestrationDone()
            If gAppState = eAppState.Telestration Or gAppState = eAppState.TrainingVideo Then
                telestration.MouseButtonUp(1, 0, 0, 0, 0)
                Dim data As BitmapData = telestration.CurrentImage.LockBits(Rectangle.Round(telestration.CurrentImage.GetBounds(GraphicsUnit.Point)), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
                CalroMex.SetOverlay(data.Width, data.Height, data.Stride, 32, data.Scan0)
                telestration.CurrentImage.UnlockBits(data)
            End If
        End Sub

        ''' <summary>
        ''' Starts the attendee timer that checks once a second whether attendee mode took hold.
        ''' </summary>
        Private Sub StartTimer()
            RadMenuItem1_Click(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Searches the video of the current play again; True when it was found.
        ''' </summary>
        Friend Function FindVideoForCurrentPlay() As Boolean
            If _currentPlay Is Nothing Then Return False
            _currentPlay.IsVideoFound = False
            videoFinder.FindVideoForPlay(_currentPlay, "")
            Return _currentPlay.IsVideoFound
        End Function

        ''' <summary>
        ''' Restarts the current play from the given video clip, e.g. when its video has just
        ''' been downloaded.
        ''' </summary>
        Friend Sub ChangePlay(videoClipIndex As Integer)
            currentVideoClipIndex = videoClipIndex
            ChangeSelectedIndex()
        End Sub

        ''' <summary>
        ''' Redraws the play list so that the plays show their new video status.
        ''' </summary>
        Private Sub Get_Video_Status()
            RefreshPlayList()
        End Sub

    End Class
End Namespace
