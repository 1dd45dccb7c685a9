''' <summary>
''' Carries the play a video search ended on, its index, and whether the search was aborted.
''' </summary>
Friend Class FindVideoCompletedEventArgs
    Inherits EventArgs
    Public Sub New(play As Play, playIndex As Integer, isAborted As Boolean)
        Me.Play = play
        Me.PlayIndex = playIndex
        Me.IsAborted = isAborted
    End Sub


    Public Property Play As Play
    Public Property PlayIndex As Integer
    Public Property IsAborted As Boolean
End Class
