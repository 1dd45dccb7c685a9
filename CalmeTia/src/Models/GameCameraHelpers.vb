' Loads the cameras recorded for a game and links each to its CameraSource by MasterId. It keeps
' only cameras whose media folder exists on disk. It also builds media folder paths and picks the
' video file for a play. The result is cached for the most recently requested game key only. The
' media root is fixed once, at type initialisation.
Imports System.IO
Imports System.Configuration
Imports Newtonsoft.Json

Namespace Models
Public Class GameCameraHelpers
    Private Const GameCameraFilesPath As String = "..\..\..\Data Files"
    ''' <summary>
    ''' Game key 12345 and play 678 give "012345_000678_" plus the camera id text plus "_000_*.mp4".
    ''' The wildcard part is later read as the bitrate.
    ''' </summary>
    Private Const MediaFileWildcardBitrateTemplate As String = "{0:000000}_{1:000000}_{2:0000}_000_*.mp4"

    Private Shared gameCameras As List(Of GameCamera) = Nothing
    ''' <summary>
    ''' -1 marks that no game has been loaded yet.
    ''' </summary>
    Private Shared currentGameKey As Integer = -1

    Private Shared mediaFolderAbsolute As String = "C:\Media\Cloud\NFL\"

    ''' <summary>
    ''' Runs once before first use. A missing or blank VideoBasePath setting keeps the default root;
    ''' otherwise "\NFL\" is appended to the setting.
    ''' </summary>
    Shared Sub New()
        If ConfigurationManager.AppSettings("VideoBasePath") IsNot Nothing AndAlso ConfigurationManager.AppSettings("VideoBasePath").ToString.Length > 0 Then
            mediaFolderAbsolute = ConfigurationManager.AppSettings("VideoBasePath").ToString & "\NFL\"
        End If
    End Sub

    Public Shared Function GetGameCameras(game As Game) As List(Of GameCamera)
        ' CInt throws InvalidCastException if Week is not numeric text.
        Return GetGameCameras(game.GameKey, game.Season, game.SeasonType, CInt(game.Week), game.Matchup)
    End Function

    Public Shared Function GetGameCameras(gameKey As Integer, season As Integer, seasonType As String, week As Integer, matchup As String) As List(Of GameCamera)
        ' The cache is keyed only by gameKey. A call with the same key but a different season or
        ' matchup returns the cached list, and alternating between two games re-reads the file
        ' each time.
        If gameCameras Is Nothing OrElse gameKey <> currentGameKey Then
            Dim cameraSources As List(Of CameraSource) = CameraSourceHelpers.GetCameraSources

            ' Game key 57123 reads "Cameras-57123.json" from the relative data folder.
            gameCameras = JsonConvert.DeserializeObject(Of List(Of GameCamera))(System.IO.File.ReadAllText(Path.Combine(GameCameraFilesPath, "Cameras-" + gameKey.ToString + ".json")))

            ' Walks backwards so that RemoveAt does not shift entries still to be visited.
            For idx As Integer = gameCameras.Count - 1 To 0 Step -1
                Dim gameCamera As GameCamera = gameCameras.Item(idx)
                ' No matching source gives Nothing, so the camera is dropped below; two sources
                ' sharing a MasterId make SingleOrDefault throw.
                gameCamera.CameraSource = cameraSources.Where(Function(c) c.MasterId = gameCamera.MasterId).SingleOrDefault

                Dim gameCameraFolder As String = ""
                If gameCamera.CameraSource IsNot Nothing Then
                    gameCameraFolder = MakeCameraMediaPath(season, seasonType, week, matchup, gameCamera.CameraSource.MasterId)
                End If

                ' Folders created after loading are not seen until a different game key forces a
                ' reload.
                If gameCamera.CameraSource Is Nothing OrElse Not Directory.Exists(gameCameraFolder) Then
                    gameCameras.RemoveAt(idx)
                End If
            Next
        End If

        Return gameCameras
    End Function

    Public Shared Function MakeCameraMediaPath(game As Game, cameraId As Integer) As String
        Return MakeCameraMediaPath(game.Season, game.SeasonType, CInt(game.Week), game.Matchup, cameraId)
    End Function

    Public Shared Function MakeCameraMediaPath(season As Integer, seasonType As String, week As Integer, matchup As String, cameraId As Integer) As String
        ' Layout is root, season, season type, week key, matchup, then camera id, each as one
        ' folder level.
        Return Path.Combine(mediaFolderAbsolute, season.ToString, seasonType, week.ToWeekKeyString, matchup, cameraId.ToCameraIdString(4))
    End Function

    Public Shared Function GetMediaFileName(gameCamera As GameCamera, game As Game, playId As Integer) As String
        Return GetMediaFileName(gameCamera, playId, game.GameKey, game.Season, game.SeasonType, CInt(game.Week), game.Matchup)
    End Function

    Public Shared Function GetMediaFileName(gameCamera As GameCamera, playId As Integer, gameKey As Integer, season As Integer, seasonType As String, week As Integer, matchup As String) As String
        ' Requires CameraSource to be set, as GetGameCameras does; Nothing here throws
        ' NullReferenceException.
        Dim cameraId As Integer = gameCamera.CameraSource.MasterId
        Dim gameCameraFolder As String = MakeCameraMediaPath(season, seasonType, week, matchup, cameraId)
        Dim filename As String = ""

        If Directory.Exists(gameCameraFolder) Then
            Dim fileFilter As String = String.Format(MediaFileWildcardBitrateTemplate, gameKey, playId, cameraId.ToCameraIdString(4))

            Dim filenames As String() = Directory.GetFiles(gameCameraFolder, fileFilter)

            If filenames.Length > 0 Then
                ' Takes the last-listed match whose final underscore-separated part is not
                ' "10000".
                For idx As Integer = filenames.Length - 1 To 0 Step -1
                    Dim separateNames() As String = IO.Path.GetFileNameWithoutExtension(filenames(idx)).Split("_"c)
                    ' Don't play an 10000 kbs
                    If separateNames(separateNames.Length - 1) <> "10000" Then
                        filename = filenames(idx)
                        Exit For
                    End If
                Next
            End If
        End If

        ' Empty when the folder is missing, nothing matches, or every match is a 10000 file.
        Return filename
    End Function
End Class
End Namespace
