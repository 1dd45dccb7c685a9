' Loads a selected game's play list into the main form, first locating the game's XML file when
' none is supplied. GameSelectedHandler passes the selection to LoadGameFile, which stores the
' file name on the form. For an NFL game with no file it clears the current media and locator
' state, queues a cloud XML download and polls through FindGameFileAsync until the file appears.
' LoadPlays then runs with the stored name, except when polling ends without a file. The polling
' shares the form's gameFileName field and the abortFindVideo flag on findVideo.
#Region "Imports"
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Permissions
Imports System.Security.Principal
Imports System.ServiceModel
Imports System.Web
Imports System.Windows.Forms
Imports System.Xml
Imports Microsoft.Win32
Imports NFL.PowerPoint
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports AxCalroMex
Imports CalroMex
Imports JalnoTra
Imports JalnoTra.MediaItem
Imports CalmeTia.Models
Imports CalmeTia.MediaOrganizerService
Imports System.Net.Http
Imports CloudDownloadService
Imports CalmeTia.StreamingAPI
Imports CalmeTia.UserActivityService
Imports InterfaceDevice
Imports Newtonsoft.Json
Imports System.Management
Imports System.Threading.Tasks
Imports Newtonsoft.Json.Linq
Imports CalmeTia.Models.ViewerControls
#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements ISubscriber

    Public Delegate Sub CloudInitCompleteEventHandler(wmi As MediaOrganizerService.WSMediaItems)
    Public Delegate Sub CloudInitErrorEventHandler(ex As Exception)

    ''' <summary>
    ''' The fields follow the order and types of the Win32 COPYDATASTRUCT (pointer, byte count,
    ''' pointer), so their order matters to any code that marshals it.
    ''' </summary>
    Private Structure CopyData
        Public dwData As IntPtr
        Public cbData As Integer
        Public lpData As IntPtr
    End Structure

    Private Delegate Sub DelegateCloseOKTAWindow(sender As Object, e As EventArgs)
    Private Delegate Sub DelegateLoginToOKTA(sender As Object, sOKTAURL As String)
    Private Delegate Function GetProtectedFilesListDelegate() As List(Of String)
    Public Delegate Sub ShowWarningsDelegate(msg As String)
    Private Delegate Sub UpdateSoftwareDelegate(softwareUpdateBaseURL As String, sLatestVersion As String)

    Friend Async Function LoadGameFile(
                                       gameFileName As String,
                                       game As Game,
                                       ByVal perspective As String,
                                       bDownloadFullGame As Boolean
                                      ) As Task
        Try
            logger.Debug($"frmMain.LoadGameFile gameFileName:'{gameFileName}' game:'{game.GameKey}' perspective:'{perspective}' bDownloadFullGame:'{bDownloadFullGame}'")
            ' The field is set first because FindGameFileAsync writes to the same field, and the
            ' checks and LoadPlays calls below read it.
            Me.gameFileName = gameFileName
            If String.IsNullOrEmpty(Me.gameFileName) Then
                Try
                    ucPlaySelector.CalroMex.ClearMedia()
                    gLocatorGames.Clear()
                    gLoadedXML = Nothing
                    gLoadedXMLFileName = ""
                    gLoadedXMLFilePath = ""
                    ' The parameter is always empty here, since the field was just copied from it,
                    ' so in effect only the league is tested; other leagues reach LoadPlays with
                    ' an empty name.
                    If String.IsNullOrEmpty(gameFileName) AndAlso game.League = "NFL" Then
                        ' The week is padded to two digits for the download request, so week 3
                        ' becomes "03"; files are saved under a Cloud subfolder of the full
                        ' download path.
                        Me.Cursor = Cursors.WaitCursor
                        ' Queue game data for download - cloud download function will acknowledge when complete so UI can be refreshed.
                        CloudDownloadService.CloudDownloadServiceAPI.QueueXmlDownload(game.League,
                                                               CStr(game.Season),
                                                               game.SeasonType,
                                                               Format(CType(game.Week, Integer), "00"),
                                                               game.HomeClubName + " vs " + game.VisitClubName,
                                                               System.IO.Path.Combine(Path.GetFullPath(gCloudVideoDownloadPath), "Cloud"))
                        ' If polling stops without a file, the field stays empty and LoadPlays is
                        ' skipped.
                        Await FindGameFileAsync(game)
                        If Not String.IsNullOrEmpty(Me.gameFileName) Then
                            LoadPlays(Me.gameFileName, perspective, bDownloadFullGame)
                        End If
                    Else
                        LoadPlays(Me.gameFileName, perspective, bDownloadFullGame)
                    End If
                Catch ex As Exception
                    logger.Error(ex)
                    Telerik.WinControls.RadMessageBox.Show("Error loading play list of selected Game." & vbLf & vbLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                Finally
                    ' Runs on success and on failure, so the wait cursor never outlives this
                    ' branch.
                    Me.Cursor = Cursors.Arrow
                End Try
            Else
                LoadPlays(Me.gameFileName, perspective, bDownloadFullGame)
            End If
        Catch ex2 As Exception
            ' Failures on the non-empty path, such as errors from LoadPlays, are only logged and
            ' never shown to the user.
            logger.Error(ex2)
        End Try
    End Function

    ''' <summary>
    ''' It is assumed cloud download has been enabled and that the best HD quality version of XML file is available.
    ''' </summary>
    Private Async Function FindGameFileAsync(game As Models.Game) As Task
        ' Up to 20 tries with a 3-second wait before each, so about 60 seconds in all; running out
        ' of tries shows no message.
        Dim retryCount As Int16 = 0
        Do While retryCount < 20
            If findVideo.abortFindVideo Then
                ' The flag is cleared before the message box so the next search does not abort at
                ' once.
                findVideo.abortFindVideo = False
                Telerik.WinControls.RadMessageBox.Show("Game can't be loaded, game data or video for this game was not found.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Exit Do
            Else
                Application.DoEvents()
                Await Task.Delay(3000)
                ' This writes the form's own field, and a non-empty result both ends the loop and
                ' lets LoadGameFile go on to LoadPlays.
                gameFileName = GameHelpers.FindXmlFileForGame(game.League, CStr(game.GameKey), CStr(game.Season), game.SeasonType, Format(CType(game.Week, Integer), "00"), game.HomeClubName, game.VisitClubName)
                If Not String.IsNullOrEmpty(gameFileName) Then
                    Exit Do
                End If
                retryCount += 1S

            End If
        Loop
    End Function

    ''' <summary>
    ''' The perspective is always "Home", and currentLeague is set only after the load finishes, so
    ''' LoadPlays runs while it still holds the previous league.
    ''' </summary>
    Private Async Sub GameSelectedHandler(sender As Object, args As GameSelectedEventArgs) Handles selectGameForm.GameSelected
        Await LoadGameFile(args.GameFile, args.Game, "Home", args.DownloadFullGame)
        currentLeague = args.GameLeague
        ucStatusBar.MediaCenterActiveIconVisible = False
    End Sub

End Class
