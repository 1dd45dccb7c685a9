''' <summary>
''' The ShuttlePRO/ShuttleXpress events that Form1 (the older main window) passes on while this
''' dialog is open, as it does the Xbox remote's: the ring plays and pauses, the jog wheel steps
''' frames. Detection and removal need nothing more, as for the Xbox remote: Load reads the
''' presence flags for the button images.
''' </summary>
Partial Public Class frmTrimVideo
    Inherits Form

    Friend Sub LorleNia_Detected(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_DetectedEvent)
    End Sub

    Friend Sub LorleNia_Removed(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_RemovedEvent)
    End Sub

    ''' <summary>Turned forward the ring plays, turned back it steps a frame back, at its center it pauses.</summary>
    Friend Sub ShuttleRing(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_ShuttleRingEvent)
        If e.value > 0 Then
            btnPlay.PerformClick()
        ElseIf e.value < 0 Then
            btnPrevFrame.PerformClick()
        Else
            btnPause.PerformClick()
        End If
    End Sub

    ''' <summary>As in the main window, each jog event moves one frame in its direction and pauses.</summary>
    Friend Sub ShuttleJogWheel(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_ShuttleJogWheelEvent)
        mShuttleProPauseMode = True
        If e.value < 0 Then
            btnPrevFrame.PerformClick()
        ElseIf e.value > 0 Then
            btnNextFrame.PerformClick()
        End If
    End Sub

    ''' <summary>The Shuttle's buttons have no job in this dialog; its own buttons take the clicks.</summary>
    Friend Sub ShuttleButtonDown(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_ShuttleButtonDownEvent)
    End Sub

    Friend Sub ShuttleButtonClick(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_ShuttleButtonClickEvent)
    End Sub

End Class
