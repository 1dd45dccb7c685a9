' Wraps an AxCalroMexAx player and sends every playback command through its Play method with a
' rate, remembering the last requested rate in currentPlayRate. Most commands play at the given
' rate and store it. Pausing plays at 0 without storing it, so a later VideoPlay() resumes the
' earlier rate. Frame steps move Position by one before playing.
Imports AxCalroMex

Namespace UserControls
Public Class MediaPlayerController

    Private mediaPlayer As AxCalroMexAx
    Private currentPlayRate As Double = 0
    
    Friend Property PlayRate() As Double
        Get
            Return currentPlayRate
        End Get
        Set(ByVal value As Double)
            currentPlayRate = value
        End Set
    End Property

    ''' <summary>
    ''' Only the reference passed in is kept, so reassigning the caller's variable later does not
    ''' change which player this controls.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub New(ByRef mediaPlayer As AxCalroMexAx)
        Me.mediaPlayer = mediaPlayer
    End Sub

    Public Sub VideoReverse(ByVal playRate As Double)
        mediaPlayer.Play(playRate)
        currentPlayRate = playRate
    End Sub
    Public Sub VideoRPlay(ByVal playRate As Double)
        mediaPlayer.Play(playRate)
        currentPlayRate = playRate
    End Sub
    Public Sub VideoPlay()
        mediaPlayer.Play(currentPlayRate)
    End Sub

    ''' <summary>
    ''' After VideoFF(2), VideoPause then VideoPlay() plays at 2 again; after VideoStill, the stored
    ''' rate is 0 and VideoPlay() stays still.
    ''' </summary>
    Public Sub VideoPause()
        mediaPlayer.Play(0)
    End Sub

    Public Sub VideoPlay(ByVal playRate As Double)
        ' Play is skipped only when both the stored rate and the player's own rate already equal
        ' the target, so a rate changed on the player directly is still corrected.
        If currentPlayRate <> playRate OrElse mediaPlayer.PlayRate <> playRate Then
            mediaPlayer.Play(playRate)
            currentPlayRate = playRate
        End If
    End Sub

    Public Sub VideoFF(ByVal playRate As Double)
        mediaPlayer.Play(playRate)
        currentPlayRate = playRate
    End Sub

    Public Sub VideoSloMo(ByVal playRate As Double)
        mediaPlayer.Play(playRate)
        currentPlayRate = playRate
    End Sub

    Public Sub VideoStill()
        mediaPlayer.Play(0)
        currentPlayRate = 0
    End Sub

    Public Sub VideoFrame(ByVal playRate As Double)
        ' Moves one position unit forward before playing; VideoRevFrame mirrors this backward.
        mediaPlayer.Position += 1
        mediaPlayer.Play(playRate) 
        currentPlayRate = playRate
    End Sub

    Public Sub VideoRevFrame(ByVal playRate As Double)
        mediaPlayer.Position -= 1
        mediaPlayer.Play(playRate) 
        currentPlayRate = playRate
    End Sub

    Public Sub VideoSlowReverse(ByVal playRate As Double)
        mediaPlayer.Play(playRate) 
        currentPlayRate = playRate
    End Sub

    Public Sub VideoFull()

        ' While gFullScreenOnly is set, the call does nothing and the player keeps its current
        ' mode.
        If Not gFullScreenOnly Then
            If mediaPlayer.FullScreen Then
                mediaPlayer.FullScreen = False
            Else
                mediaPlayer.FullScreen = True
            End If
        End If

    End Sub
End Class
End Namespace
