Imports System.Reflection
Imports CalmeTia

Public Class CameraAngleSelectorTests

    ''' <summary>
    ''' Next Play pressed on the game's last play, twice, then Previous Play: the play before the
    ''' last one comes up.
    ''' </summary>
    <Fact>
    Public Sub PreviousPlayAfterNextPlayOnTheLastPlayGoesToThePlayBefore()
        Dim game As New Models.Game With {.GameKey = 58001, .Plays = New List(Of Play) From {
            New Play With {.Gamekey = 58001, .PlayId = 36}, New Play With {.Gamekey = 58001, .PlayId = 51}}}
        Using host As New Form()
            Dim selector As New UserControls.CameraAngleSelectorControl()
            host.Controls.Add(selector)
            host.Show()
            ' The game's cameras are already loaded, so Initialize only moves to the play.
            GetType(UserControls.CameraAngleSelectorControl).GetField("game", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(selector, game)
            selector.Initialize(game, 51)
            selector.btnNextPlay.PerformClick()
            selector.btnNextPlay.PerformClick()
            selector.btnPrevPlay.PerformClick()
            Assert.Equal(36, selector.PlayId)
        End Using
    End Sub

End Class
