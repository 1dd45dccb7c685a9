Imports CloudDownloadService

Partial Class frmMain

    ''' <summary>
    ''' A game's XML file arrived from the cloud: the player downloads the game's video now.
    ''' </summary>
    Private Sub mnuDownloadGame_Click(sender As Object, e As EventArgs)
        ucPlaySelector.CheckIfXMLDownloadedDownloadGame(sender, e)
    End Sub

    ''' <summary>
    ''' After a cloud download ends, shows how many files are still to come over the player, or
    ''' hides the overlay when none are left.
    ''' </summary>
    Private Sub ShowMediaCenterPopup()
        Dim remaining As Integer = (From x As S3Request In mediaCenterRequestList.ToList Where Not x.IsCancelled AndAlso Not x.IsDownloaded).Count
        If remaining > 0 Then
            ucPlaySelector.ShowCloudDownloadStatus("Files to Download: " & remaining)
        Else
            ucPlaySelector.HideCloudDownloadStatus()
        End If
    End Sub

    ''' <summary>
    ''' Fills the plays' descriptions from the play-by-play data.
    ''' </summary>
    Private Sub GetPlayDescription(plays As IList(Of Play))
        Dim bError As Boolean
        For Each oPlay As Play In plays
            gsisData.GetPlayGSISData(oPlay, bError, gsisData.bGetPlayDescription)
        Next
    End Sub

    ''' <summary>
    ''' Finds the video of every play after the first, which the caller searched itself.
    ''' </summary>
    Private Sub AddOrUpdateVideo(plays As IList(Of Play))
        For i As Integer = 1 To plays.Count - 1
            Dim oPlay As Play = plays(i)
            findVideo.FindVideoForPlay(oPlay, oPlay.Comment)
        Next
    End Sub

    ''' <summary>
    ''' Shows the received plays in the play list, the first one selected.
    ''' </summary>
    Private Sub UpdateGridAndSetCurrentPlay(plays As IList(Of Play))
        ucPlaySelector.LoadPlayList(plays.ToList, False)
    End Sub

End Class
