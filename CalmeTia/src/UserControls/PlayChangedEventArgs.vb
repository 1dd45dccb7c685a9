' Event data that carries a selected Play together with its index and the total number of plays.
Namespace UserControls
    Public Class PlayChangedEventArgs
        Inherits EventArgs

        Public Property SelectedPlay() As Play
        Public Property PlayIndex() As Integer
        Public Property PlayCount() As Integer

        ''' <summary>
        ''' Leaves every property at its default value, so callers must set them afterwards.
        ''' </summary>
        Public Sub New()

        End Sub
        Public Sub New(ByVal [play] As Play, ByVal [playIndex] As Integer, ByVal [playCount] As Integer)

            Me.SelectedPlay = [play]
            Me.PlayIndex = [playIndex]
            Me.PlayCount = [playCount]

        End Sub

    End Class
End Namespace
