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

    ''' <summary>
    ''' A camera pinned in one game, then another game: only the new game's camera is left, and
    ''' nothing stays pinned.
    ''' </summary>
    <Fact>
    Public Sub AnotherGameDropsTheCamerasAndPinsOfTheFirst()
        Dim any = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim helpers = GetType(Models.GameCameraHelpers)
        Using host As New Form()
            Dim selector As New UserControls.CameraAngleSelectorControl()
            host.Controls.Add(selector)
            host.Show()
            For Each gameKey In {58001, 57990}
                Dim game As New Models.Game With {.GameKey = gameKey, .Season = 2026, .SeasonType = "Reg", .Week = "15", .HomeClubName = "Hawks", .VisitClubName = "Bears",
                                                  .Plays = New List(Of Play) From {New Play With {.Gamekey = gameKey, .PlayId = 36}}}
                ' The game's cameras, as GetGameCameras reads them from its cameras file.
                helpers.GetField("gameCameras", BindingFlags.Static Or BindingFlags.NonPublic).SetValue(Nothing, New List(Of Models.GameCamera) From {
                    New Models.GameCamera With {.GameKey = gameKey, .MasterId = 3, .CameraSource = New Models.CameraSource With {.MasterId = 3, .CameraName = "Sideline"}}})
                helpers.GetField("currentGameKey", BindingFlags.Static Or BindingFlags.NonPublic).SetValue(Nothing, gameKey)
                selector.Initialize(game, 36)
                Dim camera = selector.pnlOffFieldCameras.Controls.OfType(Of UserControls.CameraAngleControl).Single()
                If gameKey = 58001 Then GetType(UserControls.CameraAngleControl).GetMethod("pbxPin_Click", any).Invoke(camera, {Nothing, EventArgs.Empty})
            Next
            Dim cameras = CType(GetType(UserControls.CameraAngleSelectorControl).GetField("cameraAngleControls", any).GetValue(selector), List(Of UserControls.CameraAngleControl))
            Assert.Equal(57990, cameras.Single().GameCamera.GameKey)
            Assert.Empty(CType(GetType(UserControls.CameraAngleSelectorControl).GetField("pinnedCameras", any).GetValue(selector), List(Of UserControls.CameraAngleControl)))
        End Using
    End Sub

End Class
