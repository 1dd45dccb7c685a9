' Lets the user pick a game by drilling down through league, season, season type and week, or by
' choosing a team, and then reports the choice through GameSelected. Each combo's change handler
' refills the next one, ending in RefreshGames. Values come from the API when cloud video is
' enabled, or else from numbered folder names under the online base paths. The flags mFormLoading,
' refreshingDropDowns, gVideoPathDirty and mRefreshingGames gate those handlers so programmatic
' selections do not reload games too early. Init must run first to fill leagues and subscribe to
' notifier messages, and WndProc gives the window its custom move and resize behaviour.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports CloudDownloadService
Imports CalmeTia.CalmeTiaAnywhere
Imports CalmeTia.Models

Partial Class frmSelectGame
    Implements ISubscriber

    Public Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    Private Declare Function ReleaseCapture Lib "user32.dll" () As Boolean
    Private Declare Function CreateRoundRectRgn Lib "Gdi32.dll" (ByVal nLeftRect As Integer, ByVal nTopRect As Integer, ByVal nRightRect As Integer, ByVal nBottomRect As Integer, ByVal nWidthEllipse As Integer, ByVal nHeightEllipse As Integer) As IntPtr

    ''' <summary>
    ''' Sending WM_NCLBUTTONDOWN with HT_CAPTION makes Windows treat a press in the client area as a
    ''' press on a title bar. StartWindowMove uses this to begin dragging the window.
    ''' </summary>
    Const WM_NCLBUTTONDOWN As Integer = &HA1
    Const WM_LBUTTONDOWN As Integer = &H201
    Const HT_CAPTION As Integer = 2
    ''' <summary>
    ''' Height in pixels of the top band that acts as a title bar: a mouse press with Y at or below
    ''' 25 starts a window move.
    ''' </summary>
    Const PseudoTitleHeight As Integer = 25

    ''' <summary>
    ''' Hit-test codes that WndProc returns for WM_NCHITTEST when the cursor lies on one of the
    ''' pseudo border strips. Windows then shows the matching resize cursor and resizes from that
    ''' edge or corner.
    ''' </summary>
    Const WM_NCHITTEST As Integer = &H84
    Const HTLEFT As Integer = 10
    Const HTRIGHT As Integer = 11
    Const HTTOP As Integer = 12
    Const HTTOPLEFT As Integer = 13
    Const HTTOPRIGHT As Integer = 14
    Const HTBOTTOM As Integer = 15
    Const HTBOTTOMLEFT As Integer = 16
    Const HTBOTTOMRIGHT As Integer = 17

    ''' <summary>
    ''' Width of the invisible resize band along each client edge. For a 400 by 300 client area,
    ''' ResizeRight covers x from 397 to 399 and ResizeBottom covers y from 297 to 299.
    ''' </summary>
    Const PseudoBorderWidth As Integer = 3

    ''' <summary>
    ''' Each resize rectangle is rebuilt from ClientSize on every read, so the bands follow the
    ''' window as it is resized without any cached state.
    ''' </summary>
    Private ReadOnly Property ResizeTop As Rectangle
        Get
            Return New Rectangle(0, 0, Me.ClientSize.Width, PseudoBorderWidth)
        End Get
    End Property

    Private ReadOnly Property ResizeLeft As Rectangle
        Get
            Return New Rectangle(0, 0, PseudoBorderWidth, Me.ClientSize.Height)
        End Get
    End Property

    Private ReadOnly Property ResizeBottom As Rectangle
        Get
            Return New Rectangle(0, Me.ClientSize.Height - PseudoBorderWidth, Me.ClientSize.Width, PseudoBorderWidth)
        End Get
    End Property

    Private ReadOnly Property ResizeRight As Rectangle
        Get
            Return New Rectangle(Me.ClientSize.Width - PseudoBorderWidth, 0, PseudoBorderWidth, Me.ClientSize.Height)
        End Get
    End Property

    ''' <summary>
    ''' The corner squares overlap the edge strips, which is why WndProc tests them first.
    ''' </summary>
    Private ReadOnly Property ResizeTopLeft As Rectangle
        Get
            Return New Rectangle(0, 0, PseudoBorderWidth, PseudoBorderWidth)
        End Get
    End Property

    Private ReadOnly Property ResizeTopRight As Rectangle
        Get
            Return New Rectangle(Me.ClientSize.Width - PseudoBorderWidth, 0, PseudoBorderWidth, PseudoBorderWidth)
        End Get
    End Property

    Private ReadOnly Property ResizeBottomLeft As Rectangle
        Get
            Return New Rectangle(0, Me.ClientSize.Height - PseudoBorderWidth, PseudoBorderWidth, PseudoBorderWidth)
        End Get
    End Property

    Private ReadOnly Property ResizeBottomRight As Rectangle
        Get
            Return New Rectangle(Me.ClientSize.Width - PseudoBorderWidth, Me.ClientSize.Height - PseudoBorderWidth, PseudoBorderWidth, PseudoBorderWidth)
        End Get
    End Property

    Private ReadOnly Property TitleTop As Rectangle
        Get
            Return New Rectangle(0, 0, Me.ClientSize.Width, PseudoTitleHeight)
        End Get
    End Property

    ''' <summary>
    ''' Stays True unless LoadCombos had to fall back to another season type and has already picked
    ''' that type's last week; in that case the requested-week step in LoadCombos is skipped.
    ''' </summary>
    Private mLoadCurWeek As Boolean = True

#Region "Events"

    ''' <summary>
    ''' Sentinel inserted as the first season type while a team is chosen. RefreshGamesTeams treats
    ''' it as no season-type filter, and it is removed again when the team combo returns to its
    ''' placeholder.
    ''' </summary>
    Const AllValuesListItemText As String = "<All>"

    ''' <summary>
    ''' Last league, season and season type chosen through the handlers. RefreshUIVideoPathDirty
    ''' reads these fields to reselect the same values after the video paths change.
    ''' </summary>
    Private currentLeague As String
    Private currentSeasonType As String
    Private currentSeason As String
    Private currentWeek As String
    ''' <summary>
    ''' Week folder most recently found while scanning base paths in RefreshGamesWeek.
    ''' </summary>
    Private currentDataPath As String

    ''' <summary>
    ''' Season, season type and week requested through Init. LoadCombos tries to preselect them and
    ''' may first overwrite them with the current week from the API.
    ''' </summary>
    Private mLoadSeason As String
    Private mLoadSeasonType As String
    Private mLoadWeek As String
    ''' <summary>
    ''' Makes SetupControls run only on the first Load, and keeps the teams handler from refreshing
    ''' games before that.
    ''' </summary>
    Private isInitialized As Boolean = False
    Private beganSearch As Boolean = False
    ''' <summary>
    ''' While True, the league, season and season type handlers and RefreshGames return at once. The
    ''' teams handler sets it around removing the "&lt;All&gt;" item, and the week handler clears it
    ''' after each refresh.
    ''' </summary>
    Friend refreshingDropDowns As Boolean = False
    ''' <summary>
    ''' Supplied to the constructor; used by Init to subscribe and by the key handlers to forward
    ''' playback keys.
    ''' </summary>
    Private notifier As INotifier

    ' Holds the games loaded for the current selection.
    Friend Games As New List(Of CalmeTia.Models.Game)

    ''' <summary>
    ''' Occurs when a game is selected by the user and the button is clicked or the item is chosen via double-click.
    ''' </summary>
    Friend Event GameSelected As EventHandler(Of GameSelectedEventArgs)

    ''' <summary>
    ''' Occurs when user wants to hot-swap video to a specified play ID.
    ''' </summary>
    Friend Event SelectPlay As EventHandler(Of String)

    ''' <summary>
    ''' Occurs when the cloud download status needs to be displayed.
    ''' </summary>
    Friend Event ShowCloudDownloadStatus As EventHandler(Of String)

    ''' <summary>
    ''' Occurs when the cloud download status display can be hidden.
    ''' </summary>
    Friend Event HideCloudDownloadStatus As EventHandler


    ' Instruct the Custom Item VisualItem and VisualItemFormatting to show "my" color for a selected item.
    ' Instead of handling theme-generated color, we assign light gray as hover color.
    Private ReadOnly SelectedItemBackColor As System.Drawing.Color = Color.FromArgb(5, 118, 185)
    ''' <summary>
    ''' Hover colour applied by VisualItem_MouseEnter; VisualItem_MouseLeave restores either the
    ''' selected colour or the theme value.
    ''' </summary>
    Private ReadOnly HoverItemBackColor As System.Drawing.Color = Color.FromArgb(192, 192, 192)

    ''' <summary>
    ''' Applied in VisualItemFormatting as a bottom border only, which draws a thin line between
    ''' rows.
    ''' </summary>
    Private ReadOnly ShowItemSeparator As Boolean = True ' Enable or disable showing item separators/border
    Private ReadOnly SeparatorLineColor As System.Drawing.Color = Color.FromArgb(240, 240, 240)
    Private ReadOnly SeparatorLineWidth As Integer = 1

    ''' <summary>
    ''' Text colour for games whose GameFileName is empty; GameDataFontColor is used for every other
    ''' game.
    ''' </summary>
    Private ReadOnly DisabledForeColor As System.Drawing.Color = Color.LightGray
    Private ReadOnly GameDataFontColor As System.Drawing.Color = Color.FromArgb(0, 0, 0) ' Black

#End Region


#Region "Properties"

    ''' <summary>
    ''' Gets the selected game file from the listview.
    ''' </summary>
    Friend ReadOnly Property SelectedGameFile() As String
        Get
            ' Requires a selected item, because SelectedItem is dereferenced without a check.
            ' Callers test SelectedIndex or SelectedItem before reading this property.
            Dim game As CalmeTia.Models.Game = CType(Me.rlvwGames.SelectedItem.Value, CalmeTia.Models.Game)
            Return game.GameFileName
        End Get
    End Property

    ''' <summary>
    ''' Gets the selected game from the listview.
    ''' </summary>
    Friend ReadOnly Property SelectedGame() As CalmeTia.Models.Game
        Get
            ' Same precondition as SelectedGameFile: an item must be selected.
            Return CType(Me.rlvwGames.SelectedItem.Value, CalmeTia.Models.Game)
        End Get

    End Property

    ''' <summary>
    ''' Gets the currently selected league from the league combo.
    ''' </summary>
    Friend ReadOnly Property SelectedLeague() As String
        Get
            ' The null-conditional call yields Nothing when no league is selected.
            Return Me.rcboLeague.SelectedItem?.ToString()
        End Get

    End Property

    Public ReadOnly Property SubscriberName As String Implements ISubscriber.SubscriberName
        Get
            Return Nothing
        End Get
    End Property

#End Region

    ''' <summary>
    ''' The notifier is only stored here; subscriptions are made later in Init.
    ''' </summary>
    Friend Sub New(notifier As INotifier)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.notifier = notifier

    End Sub

#Region "Form events"

    ''' <summary>
    ''' mFormLoading keeps the week handler from loading games while LoadCombos fills the combos,
    ''' and is cleared once LoadCombos reaches its preselection step. mRefreshingAfterPathsDirty
    ''' holds back the cloud prompt in RefreshGamesWeek while RefreshUIVideoPathDirty reselects
    ''' values. mRefreshingGames is set by RefreshGames and cleared when a refresh ends.
    ''' </summary>
    Private mFormLoading As Boolean = True
    Private mRefreshingAfterPathsDirty As Boolean
    Private mRefreshingGames As Boolean = False

    Private Sub frmSelectGame_Load(sender As Object, e As EventArgs) Handles Me.Load
        ResizeRedraw = True

        ' Styling the combos once is enough, since Load can be raised again for the same instance.
        If Not isInitialized Then
            ' Set up initial state of controls and events.
            SetupControls()
            isInitialized = True
        End If

        TelerikHelpers.FocusBorders.AddFocusHandlers(Me)


        ' The full-game checkbox value is passed as downloadFullGame when a game is selected. Both
        ' the checkbox and the cloud refresh button are only usable with cloud video.
        If gCloudVideoEnabled Then
            rbtnRefreshFromCloud.Enabled = True
            Me.cbFullCloudGame.Visible = True
            Me.cbFullCloudGame.Enabled = True
        Else
            rbtnRefreshFromCloud.Enabled = False
            Me.cbFullCloudGame.Visible = False
            Me.cbFullCloudGame.Enabled = False
        End If

        ' Cleared so that week changes are not ignored by rcboWeek_SelectedIndexChanged.
        gVideoPathDirty = False
        ' When the form loads while a refresh was in progress, the combos and game list are
        ' rebuilt. The list stays hidden and its layout is suspended between BeginUpdate and
        ' EndUpdate until the reload finishes.
        If mRefreshingGames Then
            Visible = True
            rlvwGames.Visible = False
            rlvwGames.BeginUpdate()
            LoadCombos()
            gVideoPathDirty = False
            RefreshGames()

            rlvwGames.EndUpdate()
            rlvwGames.Visible = True

        End If


    End Sub

    ''' <summary>
    ''' The silver border follows the whole client area; the graphics clip limits drawing to the
    ''' invalid region, so a partial repaint does not outline its own clip rectangle. ResizeRedraw,
    ''' set in Load, makes each resize repaint the whole client area, so the border follows the new size.
    ''' </summary>
    Private Sub frmSelectGame_OnPaint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles MyBase.Paint
        If Not e.ClipRectangle.IsEmpty Then
            ControlPaint.DrawBorder(e.Graphics, Me.ClientRectangle, Color.Silver, ButtonBorderStyle.Solid)
        End If
    End Sub


    ''' <summary>
    ''' League names are added only when absent, so repeated calls do not duplicate entries; the
    ''' load values are kept for LoadCombos.
    ''' </summary>
    Friend Sub Init(leagues As List(Of String), loadSeason As String, loadSeasonType As String, loadWeek As String)
        mLoadSeason = loadSeason
        mLoadSeasonType = loadSeasonType
        mLoadWeek = loadWeek

        For Each leagueName As String In leagues
            If Me.rcboLeague.FindStringExact(leagueName) = -1 Then Me.rcboLeague.Items.Add(leagueName)
        Next

        ' Both message types arrive in ReceiveMessage: a paths refresh reselects the previous
        ' combo values, and a games refresh reloads the list.
        notifier.Subscribe(Me, {MessageType.VideoPathsRefresh})
        notifier.Subscribe(Me, {MessageType.GamesRefresh})

    End Sub


    ''' <summary>
    ''' Only appearance is changed here; the items are filled elsewhere.
    ''' </summary>
    Private Sub SetupControls()
        StyleRadDropdownList(Me.rcboLeague)
        StyleRadDropdownList(Me.rcboSeason)
        StyleRadDropdownList(Me.rcboSeasonType)
        StyleRadDropdownList(Me.rcboWeek)
        StyleRadDropdownList(Me.rcboTeams)
    End Sub

    ''' <summary>
    ''' Gives the arrow button a flat white look and makes the drop-down list use the same font as
    ''' the editor text.
    ''' </summary>
    Private Sub StyleRadDropdownList(combo As Telerik.WinControls.UI.RadDropDownList)
        combo.DropDownListElement.ArrowButton.Fill.BackColor = Color.White
        combo.DropDownListElement.ArrowButton.Fill.GradientStyle = Telerik.WinControls.GradientStyles.Solid
        combo.DropDownListElement.ArrowButton.Border.ForeColor = Color.White
        combo.DropDownListElement.ListElement.Font = combo.DropDownListElement.EditorElement.Font
    End Sub


    ''' <summary>
    ''' Looks up the plays for a game key and play ID to learn the game's season, season type and
    ''' week, then selects league, season, type and week in that order. Each assignment raises that
    ''' combo's change handler, which refills the next combo, so the order matters. Finally the
    ''' matching game is selected and applied as if Apply were clicked, and SelectPlay asks the
    ''' listener to jump to the play. Non-numeric keys make CInt throw, which ends in the error
    ''' message.
    ''' </summary>
    Friend Sub LoadGameWeek(ByVal sLeague As String, ByVal sGamekey As String, ByVal sPlayId As String)
        Dim plays As PlayCollection
        Dim season As String
        Dim seasonType As String
        Dim week As String
        Try
            Me.Cursor = Cursors.WaitCursor
            plays = PlayCollection.GetPlays(sLeague, CInt(sGamekey), CInt(sPlayId))
            ' A missing game shows a message and leaves the combos unchanged; the Finally block
            ' still restores the cursor.
            If plays.Count <= 0 Then
                Telerik.WinControls.RadMessageBox.Show("Unable to load game. Game data is missing from Gamevideo database.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
                Exit Sub
            End If
            season = plays.First.Season
            seasonType = plays.First.SeasonType
            ' Weeks are matched as two-digit text (3 becomes "03"), the same form the week combo
            ' holds.
            week = Format(CType(plays.First.Week, Integer), "00")

            ' Selecting the league runs LoadCombos, which refills the season list that the next
            ' loop searches.
            For Each item As Telerik.WinControls.UI.RadListDataItem In Me.rcboLeague.Items
                If item.Text = sLeague Then
                    Me.rcboLeague.SelectedIndex = Me.rcboLeague.Items.IndexOf(item)
                    Exit For
                End If
            Next
            ' Selecting the season rebuilds the season types for the next loop.
            For Each item As Telerik.WinControls.UI.RadListDataItem In Me.rcboSeason.Items
                If item.Text = season Then
                    Me.rcboSeason.SelectedIndex = Me.rcboSeason.Items.IndexOf(item)
                    Exit For
                End If
            Next

            ' Selecting the season type rebuilds the weeks for the next loop.
            For Each item As Telerik.WinControls.UI.RadListDataItem In Me.rcboSeasonType.Items
                If item.Text = seasonType Then
                    Me.rcboSeasonType.SelectedIndex = Me.rcboSeasonType.Items.IndexOf(item)
                    Exit For
                End If
            Next

            ' Selecting the week loads the game list, unless mFormLoading or gVideoPathDirty makes
            ' the week handler return.
            For Each item As Telerik.WinControls.UI.RadListDataItem In Me.rcboWeek.Items
                If item.Text = week Then
                    Me.rcboWeek.SelectedIndex = Me.rcboWeek.Items.IndexOf(item)
                    Exit For
                End If
            Next

            ' Value is late bound here, so Gamekey is read at run time and compared with the
            ' string key using VB conversion rules.
            For Each item As Telerik.WinControls.UI.ListViewDataItem In Me.rlvwGames.Items
                If item.Value.Gamekey = sGamekey Then
                    ' Clearing first ensures a selection change is raised even when this item was
                    ' already selected.
                    rlvwGames.SelectedItem = Nothing
                    Me.rlvwGames.SelectedItem = item
                    Exit For
                End If
            Next
            ' If no game matched, NotifyGameSelected shows its "select a game" message, but
            ' SelectPlay is still raised.
            Call btnApply_Click(Nothing, Nothing)
            RaiseEvent SelectPlay(Me, sPlayId)
        Catch ex As Exception
            Telerik.WinControls.RadMessageBox.Show("Unable to load game." + vbCrLf + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the season combo for the current league and resets the dependent combos and the
    ''' list, then tries to land on the requested or current week. Seasons come from the API when
    ''' cloud video is enabled and the call succeeds, and otherwise from numeric folder names under
    ''' each online base path. Selecting a season here cascades into the season and season type
    ''' handlers, which fill types and weeks before the preselection below runs. The team combo is
    ''' rebuilt last.
    ''' </summary>
    Friend Sub LoadCombos()
        Dim subFolder As DirectoryInfo
        Dim sRootDirectory As VideoPath
        Try
            Me.Cursor = Cursors.WaitCursor
            Me.rcboSeason.Items.Clear()
            Me.rcboSeasonType.Items.Clear()
            Me.rcboWeek.Items.Clear()
            Me.rlvwGames.Items.Clear()
            ' Putting the team filter back on its placeholder keeps the later loads on the
            ' week-based path.
            Me.rcboTeams.SelectedIndex = 0


            Dim seasons As List(Of String) = Nothing
            Dim defaultWeek As CurrentWeek = Nothing

            ' An unreachable API shows a notice and leaves seasons empty, so the folder scan below
            ' is used instead.
            If gCloudVideoEnabled Then
                Try
                    seasons = API.GetSeasons(rcboLeague.Text)
                    defaultWeek = API.GetCurrentWeek()

                Catch ex As Exception
                    Telerik.WinControls.RadMessageBox.Show("CalmeTia Data API service is not reachable. Application will operate with limited features.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Info)
                End Try
            End If

            ' For this one league name, the API's current week replaces the season, type and week
            ' passed to Init; any failure keeps the earlier values.
            If rcboLeague.Text = "NFL" Then
                Try
                    defaultWeek = API.GetCurrentWeek()
                    mLoadSeason = defaultWeek.Season
                    mLoadSeasonType = defaultWeek.SeasonType
                    mLoadWeek = defaultWeek.Week
                Catch ex As Exception

                End Try
            End If

            ' API seasons keep the order the API returns. Folder seasons are sorted descending as
            ' text, so folders 2019, 2021 and 2020 give 2021, 2020, 2019, and index 0 is the
            ' newest.
            If (seasons IsNot Nothing) AndAlso seasons.Count > 0 Then
                rcboSeason.Items.AddRange(seasons.ToArray())
            Else

                seasons = New List(Of String)

                For Each sRootDirectory In gArrVideoBasePath

                    Try
                        ' Offline and disabled paths are skipped. An error on one path is ignored
                        ' so the remaining paths are still scanned.
                        If sRootDirectory.State = VideoPathState.Offline Or sRootDirectory.State = VideoPathState.Disabled Then Continue For
                        subFolder = New DirectoryInfo(sRootDirectory.Path & "\" & gLeague)
                        If Not Directory.Exists(subFolder.FullName) Then Continue For

                        For Each subFolder In subFolder.GetDirectories()
                            ' Only numeric folder names count as seasons, and a season found under
                            ' several base paths is listed once.
                            If IsNumeric(subFolder.Name) AndAlso Not seasons.Contains(subFolder.Name) Then
                                seasons.Add(subFolder.Name)
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                Next

                rcboSeason.Items.AddRange(seasons.OrderByDescending(Function(x) x).ToArray())
            End If

            ' The API's current season is preferred when it is listed; otherwise the first season
            ' is taken. Each selection raises the season handler, which fills the types and,
            ' through them, the weeks.
            If rcboSeason.Items.Count > 0 Then
                If defaultWeek IsNot Nothing Then
                    Dim defaultSeasonIndex = rcboSeason.FindStringExact(defaultWeek.Season.ToString())
                    If defaultSeasonIndex >= 0 Then
                        rcboSeason.SelectedIndex = defaultSeasonIndex
                    Else
                        rcboSeason.SelectedIndex = 0
                    End If
                Else
                    rcboSeason.SelectedIndex = 0
                End If
            End If

            ' Preselection needs all three requested values. Without them, mFormLoading is simply
            ' cleared, so games load only on the next week change.
            If Not String.IsNullOrEmpty(mLoadSeason) AndAlso Not String.IsNullOrEmpty(mLoadSeasonType) AndAlso Not String.IsNullOrEmpty(mLoadWeek) Then
                Try
                    If Me.rcboSeason.Items.IndexOf(mLoadSeason) <> -1 Then
                        Me.rcboSeason.SelectedIndex = Me.rcboSeason.Items.IndexOf(mLoadSeason)
                    End If
                    ' FindItemExact with False matches without regard to case, so "reg" finds
                    ' "Reg".
                    If Me.rcboSeasonType.FindItemExact(mLoadSeasonType, False) IsNot Nothing Then
                        Me.rcboSeasonType.SelectedIndex = Me.rcboSeasonType.FindItemExact(mLoadSeasonType, False).Index
                    ElseIf UCase(mLoadSeasonType) = "REG" Then
                        If Me.rcboSeasonType.FindItemExact("Pre", False) IsNot Nothing Then
                            Me.rcboSeasonType.SelectedIndex = Me.rcboSeasonType.FindItemExact("Pre", False).Index
                            mFormLoading = False
                            gVideoPathDirty = False
                            Me.rcboWeek.SelectedIndex = Me.rcboWeek.Items.Count - 1
                            mLoadCurWeek = False
                        End If
                    ElseIf UCase(mLoadSeasonType) = "POST" Then
                        If Me.rcboSeasonType.FindItemExact("Reg", False) IsNot Nothing Then
                            Me.rcboSeasonType.SelectedIndex = Me.rcboSeasonType.FindItemExact("Reg", False).Index
                            mFormLoading = False
                            gVideoPathDirty = False
                            Me.rcboWeek.SelectedIndex = Me.rcboWeek.Items.Count - 1
                            mLoadCurWeek = False
                        End If
                    End If

                    ' If the requested week is listed, it is selected. When it is already the
                    ' selection, no change event fires, so the handler is called directly.
                    ' gVideoPathDirty is True again afterwards, so later week changes are ignored
                    ' until something clears it.
                    If mLoadCurWeek Then
                        If Me.rcboWeek.Items.IndexOf(mLoadWeek) <> -1 Then
                            mFormLoading = False
                            Me.rcboWeek.Text = mLoadWeek
                            If Me.rcboWeek.SelectedIndex <> Me.rcboWeek.Items.IndexOf(mLoadWeek) Then
                                gVideoPathDirty = False
                                Me.rcboWeek.SelectedIndex = Me.rcboWeek.Items.IndexOf(mLoadWeek)
                            Else
                                gVideoPathDirty = False
                                Call rcboWeek_SelectedIndexChanged(Nothing, Nothing)
                                gVideoPathDirty = True
                            End If

                        ElseIf Me.rcboWeek.Items.IndexOf(mLoadWeek) = -1 And Me.rcboWeek.Items.Count > 0 Then
                            mFormLoading = False
                            gVideoPathDirty = False
                            Me.rcboWeek.SelectedIndex = -1
                            rcboWeek.SelectedIndex = Me.rcboWeek.Items.Count - 1
                            gVideoPathDirty = True
                        Else
                            mFormLoading = False
                            gVideoPathDirty = False
                            Me.rcboWeek.SelectedIndex = -1
                            rcboWeek_SelectedIndexChanged(Nothing, Nothing)
                            gVideoPathDirty = True

                        End If
                    End If
                Catch
                End Try
            Else
                mFormLoading = False
            End If

            ' Item 0 is the placeholder with value 0. Each club item carries its Club object as
            ' value, which RefreshGamesTeams reads for the club ID. If the API call fails, only
            ' the placeholder remains.
            Me.rcboTeams.Items.Clear()
            Me.rcboTeams.Items.Add(New Telerik.WinControls.UI.RadListDataItem("Select a Team...", 0))
            Try
                For Each club As Club In API.GetClubs(Me.rcboLeague.Text)
                    Me.rcboTeams.Items.Add(New Telerik.WinControls.UI.RadListDataItem(club.Club_Name, club))
                Next
            Catch ex As Exception
            End Try
            Me.rcboTeams.SelectedIndex = 0

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            Telerik.WinControls.RadMessageBox.Show("Error building season dropdown using folder structure at path '" & sRootDirectory?.Path & "'.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
        End Try
    End Sub


    Private Sub rcboLeague_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rcboLeague.SelectedIndexChanged
        If Me.rcboLeague.SelectedIndex = -1 Or refreshingDropDowns Then Exit Sub ' Bail.
        gLeague = Me.rcboLeague.SelectedItem.Text
        ' Set True so the selections made while LoadCombos refills the combos do not load games
        ' through the week handler. LoadCombos clears it just before its own week choice, and it
        ' is cleared again after LoadCombos returns.
        gVideoPathDirty = True
        currentLeague = gLeague
        ' The shared connection is disposed and cleared on every league change, so it is not
        ' reused for another league.
        If Not (gOSqlConn Is Nothing) Then
            gOSqlConn.Dispose()
            gOSqlConn = Nothing
        End If
        Call LoadCombos()
        gVideoPathDirty = False
    End Sub

    ''' <summary>
    ''' Rebuilds the season types for the chosen season and clears the weeks and the game list. In
    ''' cloud mode the three fixed types are offered; otherwise only types that exist as folders
    ''' under an online base path are listed.
    ''' </summary>
    Private Sub rcboSeason_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rcboSeason.SelectedIndexChanged
        Dim subFolder As DirectoryInfo
        Dim sRootDirectory As VideoPath
        Try
            If refreshingDropDowns Then Exit Sub

            Me.rcboSeasonType.Items.Clear()
            Me.rcboWeek.Items.Clear()
            Me.rlvwGames.Items.Clear()


            currentSeason = Me.rcboSeason.Text
            If gCloudVideoEnabled Then
                ' The type list was just cleared, so in cloud mode the three fixed types are added
                ' on every season change.
                If Me.rcboSeasonType.Items.Count <= 0 Then
                    Me.rcboSeasonType.Items.Add("Pre")
                    Me.rcboSeasonType.Items.Add("Reg")
                    Me.rcboSeasonType.Items.Add("Post")
                End If
            Else
                For Each sRootDirectory In gArrVideoBasePath
                    If sRootDirectory.State = VideoPathState.Offline Or sRootDirectory.State = VideoPathState.Disabled Then Continue For
                    subFolder = New DirectoryInfo(sRootDirectory.Path & "\" & gLeague & "\" & Me.rcboSeason.Text)
                    If Directory.Exists(subFolder.FullName) Then
                        For Each subFolder In subFolder.GetDirectories()
                            ' Keep the list ordered Pre, Reg, Post
                            If UCase(subFolder.Name) = "PRE" Or UCase(subFolder.Name) = "REG" Or UCase(subFolder.Name) = "POST" Then
                                ' Insertion keeps the order Pre, Reg, Post regardless of folder
                                ' enumeration order. Suppose folders are found as Post, Pre, Reg:
                                ' Post gives [Post], Pre goes to index 0 giving [Pre, Post], and
                                ' Reg, with two items present, goes to index 1 giving [Pre, Reg,
                                ' Post]. Duplicates across base paths are skipped.
                                If Me.rcboSeasonType.FindStringExact(subFolder.Name) = -1 Then
                                    If UCase(subFolder.Name) = "PRE" Then
                                        Me.rcboSeasonType.Items.Insert(0, New Telerik.WinControls.UI.RadListDataItem("Pre"))
                                    ElseIf UCase(subFolder.Name) = "POST" Then
                                        'Reg will be added in front of Post
                                        If Me.rcboSeasonType.Items.Count = 0 Then
                                            Me.rcboSeasonType.Items.Add("Post")
                                        Else
                                            Me.rcboSeasonType.Items.Insert(Me.rcboSeasonType.Items.Count, New Telerik.WinControls.UI.RadListDataItem("Post"))
                                        End If
                                    ElseIf UCase(subFolder.Name) = "REG" Then
                                        If Me.rcboSeasonType.Items.Count = 0 Then
                                            Me.rcboSeasonType.Items.Add("Reg")
                                        ElseIf Me.rcboSeasonType.Items.Count = 1 Then
                                            If Me.rcboSeasonType.Items.IndexOf("Pre") <> -1 Then
                                                Me.rcboSeasonType.Items.Insert(1, New Telerik.WinControls.UI.RadListDataItem("Reg"))
                                            Else
                                                Me.rcboSeasonType.Items.Insert(0, New Telerik.WinControls.UI.RadListDataItem("Reg"))
                                            End If
                                        ElseIf Me.rcboSeasonType.Items.Count = 2 Then
                                            Me.rcboSeasonType.Items.Insert(1, New Telerik.WinControls.UI.RadListDataItem("Reg"))
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            End If

            ' Selecting the first type raises the season type handler, which fills the weeks.
            If Me.rcboSeasonType.Items.Count > 0 Then
                Me.rcboSeasonType.SelectedIndex = 0
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            Telerik.WinControls.RadMessageBox.Show("Error building season type dropdown.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
        End Try
    End Sub


    ''' <summary>
    ''' Loads games for the chosen week, unless LoadCombos is still filling combos, nothing is
    ''' selected, or gVideoPathDirty marks a refill in progress.
    ''' </summary>
    Private Sub rcboWeek_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rcboWeek.SelectedIndexChanged
        If mFormLoading Or rcboWeek.SelectedIndex = -1 Or gVideoPathDirty Then Exit Sub
        Call RefreshGames()
        Me.refreshingDropDowns = False
    End Sub

    ''' <summary>
    ''' Sizes the popup to show every week without scrolling: item count times one line's text
    ''' height, plus 2. For example, 17 weeks at 15 pixels give a 257-pixel popup.
    ''' </summary>
    Private Sub rcboWeek_PopupOpening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles rcboWeek.PopupOpening
        Dim editor As Telerik.WinControls.UI.RadDropDownListElement = TryCast(sender, Telerik.WinControls.UI.RadDropDownListElement)
        If editor.Items.Count > 0 Then
            editor.Popup.Height = editor.Items.Count * TextRenderer.MeasureText(editor.Items(0).Text, editor.Font).Height + 2
        End If
    End Sub

    ''' <summary>
    ''' With a team chosen, games are reloaded for that team and the weeks are left alone. Otherwise
    ''' the weeks are rebuilt from the API in cloud mode, or from numeric folder names under each
    ''' online base path when the API is off, fails or returns none.
    ''' </summary>
    Private Sub rcboSeasonType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rcboSeasonType.SelectedIndexChanged
        Dim subFolder As DirectoryInfo
        Dim sRootDirectory As VideoPath
        Try
            If Me.rcboSeasonType.SelectedIndex = -1 Or refreshingDropDowns Then Exit Sub
            Me.Cursor = Cursors.Arrow
            If Me.rcboTeams.SelectedIndex > 0 Then
                Call RefreshGamesTeams()
            Else
                Me.rcboWeek.Items.Clear()
                currentSeasonType = Me.rcboSeasonType.Text


                Dim weeks As List(Of String) = Nothing
                If gCloudVideoEnabled Then
                    Try
                        weeks = API.GetWeeks(rcboLeague.Text, rcboSeason.Text, rcboSeasonType.Text)
                        ' API weeks are sorted as text, so two-digit names such as "02" and "10"
                        ' come out in numeric order.
                        weeks.Sort(Function(val1, val2)
                                       Return val1.CompareTo(val2)
                                   End Function)
                    Catch ex As Exception
                        ' A failed API call gives an empty list, which sends the code into the
                        ' folder scan.
                        weeks = New List(Of String)
                    End Try
                End If

                If (weeks IsNot Nothing) AndAlso weeks.Count > 0 Then
                    rcboWeek.Items.AddRange(weeks.ToArray())
                Else
                    ' Folder weeks are added in the order the folders are enumerated, path by
                    ' path, with duplicates across paths skipped.
                    For Each sRootDirectory In gArrVideoBasePath
                        If sRootDirectory.State = VideoPathState.Offline Or sRootDirectory.State = VideoPathState.Disabled Then Continue For
                        subFolder = New DirectoryInfo(sRootDirectory.Path & "\" & gLeague & "\" & Me.rcboSeason.Text & "\" & Me.rcboSeasonType.Text)
                        If Directory.Exists(subFolder.FullName) Then
                            For Each subFolder In subFolder.GetDirectories()
                                If IsNumeric(subFolder.Name) Then
                                    If Me.rcboWeek.FindStringExact(subFolder.Name) = -1 Then Me.rcboWeek.Items.Add(subFolder.Name)
                                End If
                            Next
                        End If
                    Next
                End If

                ' Selecting the first week raises the week handler, which loads the games unless a
                ' flag suppresses it.
                If Me.rcboWeek.Items.Count > 0 Then
                    Me.rcboWeek.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            Telerik.WinControls.RadMessageBox.Show("Error building week dropdown using folder structure at path '" & sRootDirectory?.Path & "'.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
        End Try
    End Sub


    ''' <summary>
    ''' When the placeholder (index 0) is selected, the week combo is re-enabled. If "&lt;All&gt;"
    ''' is at the front, it is removed under refreshingDropDowns so the removal does not fire the
    ''' season type handler; that handler then runs once to rebuild weeks for the remaining type.
    ''' Otherwise the week's games are reloaded once the form is initialized. Choosing a real team
    ''' disables the week combo, since team games ignore the week, and makes sure "&lt;All&gt;"
    ''' heads the type list.
    ''' </summary>
    Private Sub rcboTeams_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rcboTeams.SelectedIndexChanged
        If rcboTeams.SelectedIndex = 0 Then
            rcboWeek.Enabled = True
            If rcboSeasonType.Items.Count > 0 AndAlso rcboSeasonType.Items(0).Value = AllValuesListItemText Then
                refreshingDropDowns = True
                rcboSeasonType.Items.RemoveAt(0)
                refreshingDropDowns = False
                If Not gVideoPathDirty Then rcboSeasonType_SelectedIndexChanged(Nothing, Nothing)
            ElseIf isInitialized And Not gVideoPathDirty Then
                RefreshGames()
            End If
        ElseIf rcboTeams.SelectedIndex = -1 Then
            ' Do nothing
        Else
            rcboWeek.Enabled = False
            If rcboSeasonType.Items.Count = 0 OrElse rcboSeasonType.Items(0).Text <> AllValuesListItemText Then
                rcboSeasonType.Items.Insert(0, New Telerik.WinControls.UI.RadListDataItem(AllValuesListItemText, AllValuesListItemText))
            End If
            ' With no type selected, as in a season without type folders, "<All>" is selected and
            ' its handler loads the team's games.
            If rcboSeasonType.SelectedIndex = -1 Then rcboSeasonType.SelectedIndex = 0 Else RefreshGamesTeams()
        End If
    End Sub

    ''' <summary>
    ''' Chooses the source of the game list: a team's games from the API when a team is selected,
    ''' otherwise the game files of the selected week.
    ''' </summary>
    Public Sub RefreshGames()
        If refreshingDropDowns Then
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If
        mRefreshingGames = True
        If Me.rcboTeams.SelectedIndex > 0 Then
            RefreshGamesTeams()
        Else
            RefreshGamesWeek()
        End If
    End Sub

#Region "RefreshGamesWeekContext"

    ''' <summary>
    ''' Collects the game XML files of the selected week from every online base path, loads each
    ''' into a Game, then sorts and binds them. It then stores the selection in User.config and may
    ''' offer a cloud download when nothing was found. A file name already seen under an earlier
    ''' base path is not added again from a later one, so the earlier path wins.
    ''' </summary>
    Public Sub RefreshGamesWeek()
        Me.InvokeControlAction(
            Sub()
                Me.Cursor = Cursors.WaitCursor
                RaiseEvent HideCloudDownloadStatus(Me, Nothing)
                ' Keyed by file name. Hashtable enumeration order is not defined, which is why the
                ' loaded games are sorted afterwards.
                Dim fNames As New Hashtable
                Dim curTaskWeek As String = Me.rcboWeek.Text

                Dim sRootDirectory As VideoPath

                For Each sRootDirectory In gArrVideoBasePath
                    If sRootDirectory.State = VideoPathState.Offline Or sRootDirectory.State = VideoPathState.Disabled Then Continue For

                    ' DoEvents lets the user pick another week during a long scan. If that
                    ' happens, the captured week text no longer matches, and the scan is abandoned
                    ' with the list cleared.
                    System.Windows.Forms.Application.DoEvents()

                    If curTaskWeek <> Me.rcboWeek.Text Then
                        ClearListviewItems()
                        Exit Sub 'ie/ If loading - user clicked another week, bail out now
                    End If

                    If Directory.Exists(New DirectoryInfo(sRootDirectory.Path).FullName) Then
                        ' Week folders follow the layout base\league\season\type\week, for example
                        ' base\League\2021\Reg\03.
                        If Directory.Exists(sRootDirectory.Path & "\" & gLeague & "\" & Me.rcboSeason.Text & "\" & Me.rcboSeasonType.Text & "\" & Me.rcboWeek.Text) Then
                            currentDataPath = sRootDirectory.Path & "\" & gLeague & "\" & Me.rcboSeason.Text & "\" & Me.rcboSeasonType.Text & "\" & Me.rcboWeek.Text

                            Dim gameFolders() As String = Directory.GetDirectories(currentDataPath)
                            Dim fullPath As String
                            ' Each game subfolder is searched for *_v3.xml files first, then for
                            ' *_v2.xml files.
                            If UBound(gameFolders) <> -1 Then
                                Dim dirFiles() As String
                                Dim subDirId As Long
                                For subDirId = 0 To UBound(gameFolders)
                                    dirFiles = Directory.GetFiles(gameFolders(subDirId), "*_v3.xml")
                                    If dirFiles.Length <> 0 Then
                                        For Each fullPath In dirFiles
                                            If Not fNames.ContainsKey(Path.GetFileName(fullPath)) Then fNames.Add(Path.GetFileName(fullPath), fullPath)
                                        Next 'Next fullPath
                                    End If
                                    dirFiles = Directory.GetFiles(gameFolders(subDirId), "*_v2.xml")
                                    If dirFiles.Length <> 0 Then
                                        For Each fullPath In dirFiles
                                            If Not fNames.ContainsKey(Path.GetFileName(fullPath)) Then fNames.Add(Path.GetFileName(fullPath), fullPath)
                                        Next 'Next fullPath
                                    End If
                                Next 'Next subDirId
                            Else
                                'Process XML files if new directory structure doesn't exist
                                For Each fullPath In Directory.GetFiles(currentDataPath, "*_v2.xml")
                                    If Not fNames.ContainsKey(Path.GetFileName(fullPath)) Then fNames.Add(Path.GetFileName(fullPath), fullPath)
                                Next 'Next fullPath
                            End If
                        End If
                    End If
                Next

                ' Starts False, so the first pass clears the list and Games. It turns True once
                ' any file was found, even if none of them loads.
                Dim successfulOperation As Boolean

                If fNames.Count > 0 Then
                    If Not successfulOperation Then
                        beganSearch = False
                        Call ClearListviewItems()
                        Games.Clear()
                    End If
                    successfulOperation = True

                    Try
                        ' Open XML files
                        For Each fDetail As DictionaryEntry In fNames
                            System.Windows.Forms.Application.DoEvents()
                            If curTaskWeek <> Me.rcboWeek.Text Then
                                Call ClearListviewItems()
                                Exit Sub 'ie/ If loading - user clicked another week, bail out now
                            End If
                            Try
                                ' Create a game object and get details from the xml file.
                                Dim game As CalmeTia.Models.Game = CalmeTia.Models.GameHelpers.LoadGameFromFile(CType(fDetail.Value, String), False)
                                Games.Add(game)
                            Catch ex As Exception
                                Telerik.WinControls.RadMessageBox.Show("Error loading game XML file '" & fDetail.Value & "'. The file may be corrupt." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                            End Try
                        Next fDetail

                        ' SortGames replaces Games with a new list ordered by date and start time
                        ' before binding.
                        SortGames()

                        ' Conditionally start filling the control.
                        ' This will end up calling VisualItemFormatting
                        rlvwGames.DataSource = New BindingList(Of Models.Game)(Games)
                        ' Refreshes the visual items so VisualItemFormatting runs for the new
                        ' data.
                        Me.rlvwGames.ListViewElement.SynchronizeVisualItems()
                    Catch ex As Exception
                    End Try
                End If

                If Not successfulOperation Then
                    ' No file was found on any path, so the list is emptied and the cursor
                    ' restored.
                    ClearListviewItems()
                    beganSearch = False
                    Me.InvokeControlAction(Sub() Me.Cursor = Cursors.Arrow)
                Else
                    ' Selecting the first game raises the selection change that enables or
                    ' disables Apply.
                    If rlvwGames.Items.Count > 0 Then
                        rlvwGames.SelectedItem = rlvwGames.Items(0)
                    End If
                    ' The selection is written to User.config only when season, type and week all
                    ' have text.
                    If rcboSeason.Text <> "" And rcboSeasonType.Text <> "" And rcboWeek.Text <> "" Then
                        InsertConfigValue("League", rcboLeague.Text, "User.config", "")
                        InsertConfigValue("Season", rcboSeason.Text, "User.config", "")
                        InsertConfigValue("SeasonType", rcboSeasonType.Text, "User.config", "")
                        InsertConfigValue("Week", rcboWeek.Text, "User.config", "")
                    End If
                    Me.Cursor = Cursors.Arrow
                End If

                ' Show message to user if necessary.
                If gCloudVideoEnabled And rlvwGames.Items.Count <= 0 And Not mRefreshingAfterPathsDirty Then
                    Dim queryCloud As Boolean = True
                    Dim sCurWeek As String = rcboLeague.Text & " " & rcboSeason.Text & " " & rcboSeasonType.Text & " " & rcboWeek.Text
                    If CloudDownloadServiceAPI.GetLoginResult() Is Nothing And Not sLastWeekXMLFiles = sCurWeek Then
                        Dim response As DialogResult = Telerik.WinControls.RadMessageBox.Show("Game data not found in any of your media paths for week '" + sCurWeek + "'." + vbCrLf + vbCrLf + "Do you want to connect to the Cloud to download?", "Connect to Cloud?", MessageBoxButtons.YesNo, Telerik.WinControls.RadMessageIcon.Question)
                        If response = DialogResult.No Then
                            queryCloud = False
                        End If
                        sLastWeekXMLFiles = sCurWeek
                    ElseIf sLastWeekXMLFiles = sCurWeek Then
                        queryCloud = False
                    End If
                    If queryCloud Then
                        ' PerformClick goes through rbtnRefreshFromCloud_Click, which only acts
                        ' when the button is enabled.
                        rbtnRefreshFromCloud.PerformClick()
                    End If
                End If

                mRefreshingGames = False
            End Sub)
    End Sub

    ''' <summary>
    ''' Builds the list from the API's games for the selected club and season, keeping only the
    ''' selected season type unless "&lt;All&gt;" is chosen. Each API game becomes a Game whose
    ''' GameFileName comes from FindXmlFileForGame; an empty name later shows the row greyed out and
    ''' disables Apply. A failed API call ends quietly with the list cleared, and the Finally block
    ''' still restores the cursor and clears mRefreshingGames.
    ''' </summary>
    Private Sub RefreshGamesTeams()
        Dim apiGames As List(Of CalmeTiaAnywhere.Game)
        Dim teamGames As List(Of CalmeTia.Models.Game)
        Dim selectedSeasonType As String
        Dim clubId As Integer
        Try
            If rcboTeams.SelectedIndex = 0 Or rcboTeams.SelectedIndex = -1 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            ClearListviewItems()
            Try
                ' -1 is sent when no team item is selected.
                clubId = -1
                If rcboTeams.SelectedItem IsNot Nothing Then
                    clubId = CType(rcboTeams.SelectedItem.Value, Club).Club_Id
                End If
                apiGames = API.GetGames(rcboLeague.Text, rcboSeason.Text, clubId)
            Catch ex As Exception
                Exit Sub
            End Try

            teamGames = New List(Of CalmeTia.Models.Game)
            ' Throws when no season type is selected; the outer handler then shows the error
            ' message.
            selectedSeasonType = rcboSeasonType.SelectedItem.Text
            For Each apiGame As CalmeTiaAnywhere.Game In apiGames
                If selectedSeasonType = AllValuesListItemText Or UCase(apiGame.Season_Type) = UCase(selectedSeasonType) Then
                    Dim startTime As DateTime
                    ' The date and start time text are parsed together; if that fails, the game
                    ' date alone is used.
                    If Not DateTime.TryParse(CStr(apiGame.Game_Date) & " " & apiGame.StartTimeET, startTime) Then
                        startTime = apiGame.Game_Date
                    End If
                    ' Empty scores become 0, and the week is padded to two digits, so "3" becomes
                    ' "03".
                    Dim game As New CalmeTia.Models.Game With {
                        .League = rcboLeague.Text,
                        .Season = CInt(apiGame.Season),
                        .GameKey = Integer.Parse(CStr(apiGame.Gamekey)),
                        .GameStartTimeET = startTime,
                        .HomeClubName = apiGame.HomeClubName,
                        .VisitClubName = apiGame.VisitClubName,
                        .VisitClubCode = apiGame.VisitClubCode,
                        .HomeClubCode = apiGame.HomeClubCode,
                        .VisitScore = If(apiGame.VisitScore = "", 0, Integer.Parse(apiGame.VisitScore)),
                        .HomeScore = If(apiGame.HomeScore = "", 0, Integer.Parse(apiGame.HomeScore)),
                        .SeasonType = apiGame.Season_Type,
                        .Week = apiGame.Week.PadLeft(2, "0"c)
                    }
                    game.GameFileName = CalmeTia.Models.GameHelpers.FindXmlFileForGame(rcboLeague.Text, CStr(apiGame.Gamekey), apiGame.Season, apiGame.Season_Type, Format(CInt(apiGame.Week), "00"), apiGame.HomeClubName, apiGame.VisitClubName)
                    teamGames.Add(game)
                End If
            Next

            ' Sorted the same way as SortGames: by date, then by start time.
            teamGames = teamGames.OrderBy(Function(g) g.GameDate).ThenBy(Function(g) g.GameStartTimeET).ToList()
            rlvwGames.DataSource = New BindingList(Of CalmeTia.Models.Game)(teamGames)
            rlvwGames.ListViewElement.SynchronizeVisualItems()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            Telerik.WinControls.RadMessageBox.Show("Error loading games for selected team." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
        Finally
            Me.Cursor = Cursors.Arrow
            mRefreshingGames = False
        End Try
    End Sub

    ''' <summary>
    ''' Games with equal date and start time keep their earlier order, because OrderBy and ThenBy
    ''' are stable.
    ''' </summary>
    Private Sub SortGames()
        Me.Games = Games.OrderBy(Function(g) g.GameDate).ThenBy(Function(g) g.GameStartTimeET).ToList()
    End Sub

#End Region

    ''' <summary>
    ''' Acts only with cloud video enabled, for the one league name checked below, and with season,
    ''' type and week all set. Listed game files stored under the cloud download path are deleted
    ''' first. A download of the week's XML into a "Cloud" folder below that path is then queued,
    ''' and ShowCloudDownloadStatus is raised. Files under other media paths are left in place.
    ''' </summary>
    Private Sub RefreshCurrentWeekFromCloud()
        Try
            Models.SYRITRALogging.Debug("RefreshCurrentWeekFromCloud: Starting", Nothing)
            Dim targetLeague = Me.rcboLeague.Text
            Models.SYRITRALogging.Debug(String.Format("RefreshCurrentWeekFromCloud: targetLeague = {0}", targetLeague), Nothing)
            If Not gCloudVideoEnabled Or targetLeague <> "NFL" Then
                Models.SYRITRALogging.Debug("RefreshCurrentWeekFromCloud: cloud video not enabled or target league <> NFL...exiting", Nothing)
                Exit Sub
            End If

            Dim targetSeason = Me.rcboSeason.Text
            Dim targetSeasonType = Me.rcboSeasonType.Text
            Dim targetWeek = Me.rcboWeek.Text

            Models.SYRITRALogging.Debug(String.Format("RefreshCurrentWeekFromCloud: targetSeason = {0}, targetSeasonType = {1}, targetWeek = {2}", targetSeason, targetSeasonType, targetWeek), Nothing)

            If Not String.IsNullOrEmpty(targetSeason) AndAlso
                Not String.IsNullOrEmpty(targetSeasonType) AndAlso
                Not String.IsNullOrEmpty(targetWeek) Then
                Models.SYRITRALogging.Debug("RefreshCurrentWeekFromCloud: Deleting items from listview", Nothing)
                Me.Cursor = Cursors.WaitCursor
                For Each item As Telerik.WinControls.UI.ListViewDataItem In Me.rlvwGames.Items
                    Dim gameFile As String = CType(item.Value, CalmeTia.Models.Game).GameFileName
                    ' The prefix compare ignores case. With a download path of length 5 such as
                    ' "C:\Dl", the file "c:\dl\Cloud\x.xml" yields "c:\dl", which matches in upper
                    ' case, so the file is deleted.
                    If File.Exists(gameFile) AndAlso
                   StringExtensions.Left(gameFile, gCloudVideoDownloadPath.Length).ToUpper = gCloudVideoDownloadPath.ToUpper Then
                        File.Delete(gameFile)
                    End If
                Next
                Models.SYRITRALogging.Debug("RefreshCurrentWeekFromCloud: Delete items from listview complete", Nothing)
                Models.SYRITRALogging.Debug("RefreshCurrentWeekFromCloud: Queueing download of files for week", Nothing)
                CloudDownloadServiceAPI.QueueXmlDownload(targetLeague, targetSeason, targetSeasonType, targetWeek, Path.Combine(Path.GetFullPath(gCloudVideoDownloadPath), "Cloud"))
                Models.SYRITRALogging.Debug("RefreshCurrentWeekFromCloud: game file download enqueued", Nothing)
                RaiseEvent ShowCloudDownloadStatus(Me, "Connecting to Cloud...")
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in function 'mnuRefreshGameXml_Click'. Error: " & ex.Message)
            Models.SYRITRALogging.[Error]("RefreshCurrentWeekFromCloud: error downloading files", ex)
            Telerik.WinControls.RadMessageBox.Show("Error downloading from cloud - " & ex.Message, "Cloud Download Error", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Only empties the list view; callers clear Games themselves when needed.
    ''' </summary>
    Private Sub ClearListviewItems()
        rlvwGames.DataBindings.Clear()
        rlvwGames.Items.Clear()
        Me.rlvwGames.ListViewElement.SynchronizeVisualItems()
    End Sub

    ''' <summary>
    ''' Raises GameSelected with the file, game, league and full-game flag, then ends or hides the
    ''' dialog. Without a selection it only shows a message.
    ''' </summary>
    Private Sub NotifyGameSelected(downloadFullGame As Boolean)
        If rlvwGames.SelectedIndex >= 0 Then
            RaiseEvent GameSelected(Me, New GameSelectedEventArgs(Me.SelectedGameFile, Me.SelectedGame, Me.SelectedLeague, downloadFullGame))
            ' Hide the dialog. A modal one is ended through DialogResult: under Mono a modal form that
            ' only hides leaves the menus of its owner dead.
            If Me.Modal Then Me.DialogResult = DialogResult.OK Else Me.Hide()
        Else
            Telerik.WinControls.RadMessageBox.Show("Please select a game to load.", "No Game Selected", MessageBoxButtons.OK)
        End If
    End Sub
    ''' <summary>
    ''' This button closes the form, whereas btnClose only hides it or ends the modal loop.
    ''' </summary>
    Private Sub rbtnClose_Click(sender As Object, e As EventArgs) Handles rbtnClose.Click
        Me.Close()
    End Sub

    Private Sub rbtnRefreshFromCloud_Click(sender As Object, e As EventArgs) Handles rbtnRefreshFromCloud.Click
        If Me.rbtnRefreshFromCloud.Enabled Then RefreshCurrentWeekFromCloud()

    End Sub

    ''' <summary>
    ''' Hover highlight; MouseLeave resets it to the form background.
    ''' </summary>
    Private Sub rbtnClose_MouseEnter(sender As Object, e As EventArgs) Handles rbtnClose.MouseEnter
        rbtnClose.ButtonElement.ButtonFillElement.BackColor = Color.FromArgb(192, 192, 192)
    End Sub

    Private Sub rbtnClose_MouseLeave(sender As Object, e As EventArgs) Handles rbtnClose.MouseLeave
        rbtnClose.ButtonElement.ButtonFillElement.BackColor = Me.BackColor
    End Sub

    ''' <summary>
    ''' GetElementAtPoint returns the element under the cursor, so a double-click on empty space
    ''' does not select a game.
    ''' </summary>
    Private Sub rlvwGames_DoubleClick(sender As Object, e As System.EventArgs) Handles rlvwGames.DoubleClick
        ' Check if the click was done on the visual item.
        Dim element As Object = rlvwGames.ElementTree.GetElementAtPoint(rlvwGames.PointToClient(MousePosition))
        If TypeOf (element) Is Telerik.WinControls.UI.BaseListViewVisualItem Then
            NotifyGameSelected(Me.cbFullCloudGame.Checked)
        End If
    End Sub

    ''' <summary>
    ''' Swaps the default visual items for GameVisualItem, which provides the logo and text fields
    ''' filled in VisualItemFormatting.
    ''' </summary>
    Private Sub rlvwGames_VisualItemCreating(sender As Object, e As Telerik.WinControls.UI.ListViewVisualItemCreatingEventArgs) Handles rlvwGames.VisualItemCreating
        If TypeOf (e.VisualItem) Is Telerik.WinControls.UI.SimpleListViewVisualItem Then
            e.VisualItem = New TelerikHelpers.GameVisualItem()
        End If
    End Sub

    ''' <summary>
    ''' Runs each time a visual item is formatted. Both colour branches set every field explicitly
    ''' because list view visual items are reused for different rows; otherwise a colour left from
    ''' one game would carry over to another. Errors while formatting one item are ignored so the
    ''' rest of the list still draws.
    ''' </summary>
    Private Sub rlvwGames_VisualItemFormatting(sender As Object, e As Telerik.WinControls.UI.ListViewVisualItemEventArgs) Handles rlvwGames.VisualItemFormatting
        If TypeOf (e.VisualItem) Is TelerikHelpers.GameVisualItem Then
            Try

                If e.VisualItem.Selected Then
                    e.VisualItem.BackColor = SelectedItemBackColor
                    e.VisualItem.NumberOfColors = 1
                    e.VisualItem.GradientStyle = Telerik.WinControls.GradientStyles.Solid
                End If

                If ShowItemSeparator Then
                    e.VisualItem.DrawBorder = True
                    e.VisualItem.BorderBoxStyle = Telerik.WinControls.BorderBoxStyle.FourBorders
                    e.VisualItem.BorderLeftWidth = 0F
                    e.VisualItem.BorderRightWidth = 0F
                    e.VisualItem.BorderTopWidth = 0F
                    e.VisualItem.BorderBottomWidth = SeparatorLineWidth
                    e.VisualItem.BorderBottomColor = SeparatorLineColor
                End If

                Dim game As CalmeTia.Models.Game = CType(e.VisualItem.Data.DataBoundItem, CalmeTia.Models.Game)
                Try
                    Dim gameVisualItem As TelerikHelpers.GameVisualItem = CType(e.VisualItem, TelerikHelpers.GameVisualItem)
                    ' For the league name checked here, team logos are looked up by club code; for
                    ' example, code "ABC" loads the resource "ABC.png". Other leagues get a
                    ' tooltip with both club names and the date text instead.
                    If gLeague = "NFL" Then
                        gameVisualItem.HomeLogo.Image = GetImageResource(game.HomeClubCode & ".png")
                        gameVisualItem.VisitLogo.Image = GetImageResource(game.VisitClubCode & ".png")
                    Else
                        e.VisualItem.ToolTipText = game.VisitClubName & "  AT  " & game.HomeClubName
                        gameVisualItem.gameDateTime.Text = game.GameDate
                    End If


                    ' An empty GameFileName means no local XML file was found for the game.
                    If String.IsNullOrEmpty(game.GameFileName) Then
                        ' No game file so disable this game
                        gameVisualItem.gameKey.ForeColor = DisabledForeColor
                        gameVisualItem.seasonType.ForeColor = DisabledForeColor
                        gameVisualItem.week.ForeColor = DisabledForeColor
                        gameVisualItem.gameDateTime.ForeColor = DisabledForeColor
                        gameVisualItem.visitClubCode.ForeColor = DisabledForeColor
                        gameVisualItem.visitScore.ForeColor = DisabledForeColor
                        gameVisualItem.scoreSeparator.ForeColor = DisabledForeColor
                        gameVisualItem.homeScore.ForeColor = DisabledForeColor
                        gameVisualItem.homeClubCode.ForeColor = DisabledForeColor
                        gameVisualItem.teamSeparator.ForeColor = DisabledForeColor
                    Else
                        gameVisualItem.gameKey.ForeColor = GameDataFontColor
                        gameVisualItem.seasonType.ForeColor = GameDataFontColor
                        gameVisualItem.week.ForeColor = GameDataFontColor
                        gameVisualItem.gameDateTime.ForeColor = GameDataFontColor
                        gameVisualItem.visitClubCode.ForeColor = GameDataFontColor
                        gameVisualItem.visitScore.ForeColor = GameDataFontColor
                        gameVisualItem.scoreSeparator.ForeColor = GameDataFontColor
                        gameVisualItem.homeScore.ForeColor = GameDataFontColor
                        gameVisualItem.homeClubCode.ForeColor = GameDataFontColor
                        gameVisualItem.teamSeparator.ForeColor = GameDataFontColor
                    End If
                Catch ex As Exception
                End Try

                ' Since we aren't going to gradient, clear out the value with this trick.
                ' This unsubscribe-resubscribe thing is necessary to figure out if the specific listview item is 
                ' getting a mouse-enter or mouse-leave event. 
                RemoveHandler e.VisualItem.MouseEnter, AddressOf VisualItem_MouseEnter
                RemoveHandler e.VisualItem.MouseLeave, AddressOf VisualItem_MouseLeave

                ' Removing the handlers first means repeated formatting of the same visual item
                ' leaves exactly one handler of each kind attached, instead of adding another on
                ' every pass.
                AddHandler e.VisualItem.MouseEnter, AddressOf VisualItem_MouseEnter
                AddHandler e.VisualItem.MouseLeave, AddressOf VisualItem_MouseLeave
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Clears the local gradient and back colour so the theme values return, except that a selected
    ''' item gets its selected colour back.
    ''' </summary>
    Private Sub VisualItem_MouseLeave(sender As Object, e As EventArgs)
        Dim visualItem As Telerik.WinControls.UI.SimpleListViewVisualItem = CType(sender, Telerik.WinControls.UI.SimpleListViewVisualItem)
        If visualItem IsNot Nothing Then
            visualItem.ResetValue(Telerik.WinControls.UI.LightVisualElement.GradientStyleProperty, Telerik.WinControls.ValueResetFlags.Local)
            If visualItem.Selected Then
                visualItem.BackColor = SelectedItemBackColor
            Else
                visualItem.ResetValue(Telerik.WinControls.VisualElement.BackColorProperty, Telerik.WinControls.ValueResetFlags.Local)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hover uses a solid fill in the hover colour; MouseLeave undoes it.
    ''' </summary>
    Private Sub VisualItem_MouseEnter(sender As Object, e As EventArgs)
        Dim visualItem As Telerik.WinControls.UI.SimpleListViewVisualItem = CType(sender, Telerik.WinControls.UI.SimpleListViewVisualItem)
        If visualItem IsNot Nothing Then
            visualItem.GradientStyle = Telerik.WinControls.GradientStyles.Solid
            visualItem.BackColor = HoverItemBackColor
        End If
    End Sub

    ''' <summary>
    ''' Pressing the title label or the form's top band starts a window move.
    ''' </summary>
    Private Sub rlblDialogTitle_MouseDown(sender As Object, e As MouseEventArgs) Handles lblFormTitle.MouseDown
        StartWindowMove(e)
    End Sub

    Private Sub frmSelectGame_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        StartWindowMove(e)
    End Sub


    ''' <summary>
    ''' Only presses within the top 25 pixels count, so a press at Y 30 does nothing. Mouse capture
    ''' is released first, then a caption press is fed to WndProc so default handling starts the
    ''' system move loop.
    ''' </summary>
    Private Sub StartWindowMove(mouseEvent As MouseEventArgs)
        If mouseEvent.Y <= PseudoTitleHeight Then
            Capture = False
            Dim captionPress As Message = Message.Create(Me.Handle, WM_NCLBUTTONDOWN, New IntPtr(HT_CAPTION), IntPtr.Zero)
            WndProc(captionPress)
        End If
    End Sub

    ''' <summary>
    ''' The base call computes the default hit-test result first, and the resize bands then override
    ''' it. Points outside every band keep the default result.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        If m.Msg = WM_NCHITTEST Then
            Dim loc As Point = Me.PointToClient(Cursor.Position)
            ' Corners are tested first: with a 400 by 300 client, (398, 1) also lies in ResizeTop
            ' and ResizeRight, but matching ResizeTopRight first returns HTTOPRIGHT for a diagonal
            ' resize.
            If ResizeTopLeft.Contains(loc) Then
                m.Result = New IntPtr(HTTOPLEFT)
            ElseIf ResizeTopRight.Contains(loc) Then
                m.Result = New IntPtr(HTTOPRIGHT)
            ElseIf ResizeBottomLeft.Contains(loc) Then
                m.Result = New IntPtr(HTBOTTOMLEFT)
            ElseIf ResizeBottomRight.Contains(loc) Then
                m.Result = New IntPtr(HTBOTTOMRIGHT)
            ElseIf ResizeTop.Contains(loc) Then
                m.Result = New IntPtr(HTTOP)
            ElseIf ResizeLeft.Contains(loc) Then
                m.Result = New IntPtr(HTLEFT)
            ElseIf ResizeRight.Contains(loc) Then
                m.Result = New IntPtr(HTRIGHT)
            ElseIf ResizeBottom.Contains(loc) Then
                m.Result = New IntPtr(HTBOTTOM)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Playback keys are forwarded through the notifier and marked handled; other keys are left for
    ''' normal processing.
    ''' </summary>
    Private Sub frmSelectGame_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If Helpers.IsVideoPlaybackKey(e) Then
            notifier.Notify(Of KeyEventArgs)(Me, MessageType.VideoPlaybackKeyDown, e)
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Same split as KeyDown, forwarding the release of playback keys.
    ''' </summary>
    Private Sub frmSelectGame_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If Helpers.IsVideoPlaybackKey(e) Then
            notifier.Notify(Of KeyEventArgs)(Me, MessageType.VideoPlaybackKeyUp, e)
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Reselects the remembered league, season and season type after the video paths change; each
    ''' assignment raises its handler, which refills the next combo. mRefreshingAfterPathsDirty is
    ''' True during that cascade to hold back the cloud offer in RefreshGamesWeek. It is cleared
    ''' before the week is chosen, so the final load behaves normally. Values no longer listed are
    ''' skipped, and any exception is ignored.
    ''' </summary>
    Friend Sub RefreshUIVideoPathDirty()
        Try

            ' Form showing - resets comboboxes to current values 
            Application.DoEvents()
            Dim curLeague As String = Me.currentLeague
            Dim curSeason As String = Me.currentSeason
            Dim curSeasonType As String = Me.currentSeasonType
            Dim curWeek As String = Me.currentWeek
            gVideoPathDirty = False

            mRefreshingAfterPathsDirty = True
            If Me.rcboLeague.FindStringExact(curLeague) <> -1 Then
                Me.rcboLeague.SelectedIndex = Me.rcboLeague.FindStringExact(curLeague)
            End If
            If Me.rcboSeason.FindStringExact(curSeason) <> -1 Then
                Me.rcboSeason.SelectedIndex = Me.rcboSeason.FindStringExact(curSeason)
            End If
            If Me.rcboSeasonType.FindStringExact(curSeasonType) <> -1 Then
                Me.rcboSeasonType.SelectedIndex = Me.rcboSeasonType.FindStringExact(curSeasonType)
            End If

            ' During initial load process, ensure cbo clears away selected index
            rcboWeek.SelectedIndex = -1

            mRefreshingAfterPathsDirty = False
            ' The week was reset to -1 just before, so this selection is a real change and the
            ' week handler runs. If the remembered week is gone, the first week is taken.
            If rcboWeek.FindStringExact(curWeek) <> -1 Then
                rcboWeek.SelectedIndex = rcboWeek.FindStringExact(curWeek)
            ElseIf rcboWeek.Items.Count > 0 Then
                rcboWeek.SelectedIndex = 0
            End If

            ' With no leagues there is nothing to cascade from, so every dependent combo and the
            ' list are emptied.
            If rcboLeague.Items.Count = 0 Then
                rcboSeason.Items.Clear()
                rcboSeasonType.Items.Clear()
                rcboWeek.Items.Clear()
                rlvwGames.Items.Clear()
            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only the two message types subscribed in Init are acted on.
    ''' </summary>
    Public Sub ReceiveMessage(messageType As MessageType) Implements ISubscriber.ReceiveMessage
        If messageType = MessageType.VideoPathsRefresh Then
            RefreshUIVideoPathDirty()
        ElseIf messageType = MessageType.GamesRefresh Then
            RefreshGames()
        End If

    End Sub


    ''' <summary>
    ''' Messages with a payload are not handled by this form.
    ''' </summary>
    Public Sub ReceiveMessage(Of TMessage)(messageType As MessageType, message As TMessage) Implements ISubscriber.ReceiveMessage
    End Sub

    ''' <summary>
    ''' Mirrors NotifyGameSelected: a modal dialog ends with Cancel, while a modeless one is only
    ''' hidden and keeps its state.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        If Me.Modal Then Me.DialogResult = DialogResult.Cancel Else Me.Hide()
    End Sub

    ''' <summary>
    ''' Passes the full-game checkbox value along with the selection.
    ''' </summary>
    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        NotifyGameSelected(Me.cbFullCloudGame.Checked)
    End Sub

    ''' <summary>
    ''' The highlight only appears while the button is enabled, so a disabled refresh button shows
    ''' no hover effect.
    ''' </summary>
    Private Sub rbtnRefreshFromCloud_MouseEnter(sender As Object, e As EventArgs) Handles rbtnRefreshFromCloud.MouseEnter
        If rbtnRefreshFromCloud.Enabled Then
            rbtnRefreshFromCloud.ButtonElement.ButtonFillElement.BackColor = Color.FromArgb(192, 192, 192)
        End If
    End Sub

    Private Sub rbtnRefreshFromCloud_MouseLeave(sender As Object, e As EventArgs) Handles rbtnRefreshFromCloud.MouseLeave
        If rbtnRefreshFromCloud.Enabled Then
            rbtnRefreshFromCloud.ButtonElement.ButtonFillElement.BackColor = Me.BackColor
        End If
    End Sub

    ''' <summary>
    ''' Apply is enabled only when the selected game has an XML file; clearing the selection leaves
    ''' the button as it was.
    ''' </summary>
    Private Sub rlvwGames_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rlvwGames.SelectedIndexChanged
        If rlvwGames.SelectedItem IsNot Nothing Then
            If SelectedGameFile = "" Then
                btnApply.Enabled = False
            Else
                btnApply.Enabled = True
            End If
        End If
    End Sub

#End Region

End Class
