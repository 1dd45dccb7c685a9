' Hosts a Telerik list view that shows a list of Play objects, lets the user select, search,
' filter and drag plays, and reports the current play to its container. A ShowPlayList or
' ShowInjuryPlayList overload loads the plays and sets the view type, which later decides the
' visual item class for each row. It then binds a filtered list as the list's DataSource, and
' ApplyFilter, SetPlayList and ClearPlays rebind later. Selection changes go from
' SelectedItemChanged to RaisePlayChangedEvent, gated by the raisePlayChanged flag so that
' rebinding code can select a row without firing PlayChanged. Search keeps its position between
' calls in lastSearchPlayIndex, drops are passed on through the INotifier given to Init, and row
' colours are set in VisualItemFormatting and the mouse enter and leave handlers.
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports System.Drawing
Imports CalmeTia.Models
Imports CalmeTia.TelerikHelpers
Imports Telerik.WinControls.Layouts

Namespace UserControls
Partial Public Class PlayListControl
    Private logger As NLog.ILogger = NLog.LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' Picks the visual item class in VisualItemCreating: GamePlay rows get PlayVisualItem, and any
    ''' other value gets InjuryPlayVisualItem.
    ''' </summary>
    Public Enum PlayListViewType As Integer
        GamePlay = 0
        InjuryPlay = 1
    End Enum

    ''' <summary>
    ''' Set by each load method; ShowInjuryPlayList always turns it off.
    ''' </summary>
    Private showLogos As Boolean
    ''' <summary>
    ''' Read only when a visual item is created, so it must be set before the DataSource is bound
    ''' for new rows to get the matching item class.
    ''' </summary>
    Private playListViewTypeId As PlayListViewType

    Private homeTeamLogo As Image
    Private visitTeamLogo As Image

    Private homeClubCode As String
    Private visitClubCode As String

    ''' <summary>
    ''' Gate read by lvwPlayList_SelectedItemChanged. Code that changes the selection as part of a
    ''' rebind sets it to False first so PlayChanged is not raised for that change, then back to
    ''' True.
    ''' </summary>
    Private raisePlayChanged As Boolean = True

    Private lastMouseDownLocation As Point
    ''' <summary>
    ''' Index of the last row matched by a search, used by SearchPlaylist to pick where a Next or
    ''' Prev search starts. Every load and rebind resets it to 0.
    ''' </summary>
    Private lastSearchPlayIndex As Integer = 0
    ''' <summary>
    ''' Given through Init. rlvwPlayList_PreviewDragDrop needs it to pass dropped plays on.
    ''' </summary>
    Private notifier As INotifier

    ''' <summary>
    ''' Default for SelectedItemBackColor, turned into a Color in the constructor.
    ''' </summary>
    Private Const DefaultSelectedItemBgColor As Integer = &H576B9
    Private Const DefaultHoverItemBgColor As Integer = &H2D2D2D
    Private Const DefaultSeparatorLineColor As Integer = &H404040

    ' Public Properties
    <ComponentModel.Browsable(True),
       ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always),
       ComponentModel.Description("The background color of a list item when selected."),
       ComponentModel.Category("Appearance")>
    Public Property SelectedItemBackColor As Color

    ''' <summary>
    ''' Used while the mouse is over a row that is not selected, both in formatting and in
    ''' VisualItem_MouseEnter.
    ''' </summary>
    <ComponentModel.Browsable(True),
       ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always),
       ComponentModel.Description("The background color of a list item on mouse hover."),
       ComponentModel.Category("Appearance")>
    Public Property HoverItemBackColor As Color

    ''' <summary>
    ''' Read on every formatting pass; when True each row gets only a bottom border of
    ''' SeparatorLineWidth in SeparatorLineColor.
    ''' </summary>
    <ComponentModel.Browsable(True),
       ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always),
        ComponentModel.Description("Indicate whether a separator line should be shown between each list item."),
       ComponentModel.Category("Appearance")>
    Public Property ShowItemSeparator As Boolean

    <ComponentModel.Browsable(True),
    ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always),
     ComponentModel.Description("The color of the list item separator line."),
    ComponentModel.Category("Appearance")>
    Public Property SeparatorLineColor As Color

    <ComponentModel.Browsable(True),
    ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always),
     ComponentModel.Description("The width of the list item separator line."),
    ComponentModel.Category("Appearance")>
    Public Property SeparatorLineWidth As Integer

    <ComponentModel.Browsable(True),
    ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always),
   ComponentModel.Description("The left border color of a play that has a penalty."),
   ComponentModel.Category("Appearance")>
    Public Property PenaltyBorderColor As Color

    <ComponentModel.Browsable(True),
    ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always),
    ComponentModel.Description("The width of the left border of a play that has a penalty."),
   ComponentModel.Category("Appearance")>
    Public Property PenaltyBorderWidth As Integer

    ''' <summary>
    ''' Setting this selects the row of the matching play in Game.Plays without raising PlayChanged.
    ''' RaisePlayChangedEvent writes the backing field directly so that a user selection does not
    ''' come back through this setter.
    ''' </summary>
    Friend Property PlayId As Integer
        Get
            Return _playId
        End Get
        Set(value As Integer)
            _playId = value

            ' Single throws unless exactly one play in Game.Plays has this id, and Game.Plays
            ' throws when Game is Nothing, as the list-only load methods leave it. The exception
            ' is logged, and _playId keeps the new value while the selection stays as it was.
            Try
                Dim play As Play =
                    (From p As Play In Game.Plays
                     Where p.PlayId = Me._playId).Single

                ' The play is looked up in the full game list and then located in the bound list;
                ' a play the filter removed gives -1, which leaves no row selected.
                Dim playIndex As Integer = FilteredPlays.IndexOf(play)

                ' Switched off only around the assignment below, so this programmatic selection
                ' does not fire PlayChanged back to the caller that set PlayId.
                raisePlayChanged = False

                Me.rlvwPlayList.SelectedIndex = playIndex

                raisePlayChanged = True
            Catch ex As Exception
                logger.Error(ex)
            End Try
        End Set
    End Property
    Private _playId As Integer

    Friend Property Plays As List(Of Play)
        Set(value As List(Of Play))
            _plays = value

            ' Every play in the new list gets a VideoFound handler, so the list redraws when any
            ' of them reports a video.
            For Each play As Play In _plays
                AddHandler play.VideoFound,
                    Sub(ByVal sender As Play, e As EventArgs)
                        Me.Play_VideoFound(sender, e)
                    End Sub
            Next
        End Set
        Get
            Return Me._plays
        End Get
    End Property
    Private WithEvents _plays As List(Of Play)

    Private Sub Play_VideoFound(ByVal sender As Play, ByVal e As EventArgs)
        RefreshList()
    End Sub

    ''' <summary>
    ''' Returns whatever list is currently bound, which is the filtered list after ShowPlayList or
    ''' ApplyFilter, not the full Plays list.
    ''' </summary>
    Friend ReadOnly Property FilteredPlays As List(Of Play)
        Get
            Return Me.rlvwPlayList.DataSource
        End Get
    End Property

    Friend ReadOnly Property FilteredPlayCount As Integer
        Get
            Return Me.rlvwPlayList.Items.Count
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when no element is at the point; CType throws when the element there is not
    ''' a list row, such as a scrollbar part.
    ''' </summary>
    Friend Function GetElementAtPoint(ByVal location As Point) As BaseListViewVisualItem
        Return CType(Me.rlvwPlayList.ElementTree.GetElementAtPoint(location), BaseListViewVisualItem)
    End Function

    Friend ReadOnly Property SelectedPlays As List(Of Play)
        Get
            ' Plays come in the order of the list view's SelectedItems collection, and the list is
            ' empty when nothing is selected.
            Return (From itm As ListViewDataItem In Me.rlvwPlayList.SelectedItems
                    Select CType(itm.Value, Play)).ToList
        End Get
    End Property

    Friend Property SelectedPlayIndex As Integer
        Get
            Return Me.rlvwPlayList.SelectedIndex
        End Get

        Set(value As Integer)
            Me.rlvwPlayList.SelectedIndex = value
        End Set
    End Property

    Friend Property Game As Game

    ''' <summary>
    ''' Carries the selected play, its index in the bound list and the number of rows in that list.
    ''' </summary>
    Friend Event PlayChanged As EventHandler(Of PlayChangedEventArgs)
    Friend Event PlayListClicked As EventHandler(Of MouseEventArgs)
    ''' <summary>
    ''' Forwards list view key presses with the list view, not this control, as the sender.
    ''' </summary>
    Friend Event KeyDown As EventHandler(Of KeyEventArgs)

    Public Sub New()
        ' Required for Windows Form Designer support
        InitializeComponent()

        ' Colours and separator width start from the class constants; the designer can override
        ' them after construction.
        Me.SelectedItemBackColor = Color.FromArgb(PlayListControl.DefaultSelectedItemBgColor)
        Me.HoverItemBackColor = Color.FromArgb(PlayListControl.DefaultHoverItemBgColor)
        Me.ShowItemSeparator = True
        Me.SeparatorLineColor = Color.FromArgb(PlayListControl.DefaultSeparatorLineColor)
        Me.SeparatorLineWidth = 1

        ' Drag checks and drops go through the list view's own drag-drop service, so they are
        ' handled before its default processing.
        AddHandler Me.rlvwPlayList.ListViewElement.DragDropService.PreviewDragOver,
            AddressOf rlvwPlayList_PreviewDragOver

        AddHandler Me.rlvwPlayList.ListViewElement.DragDropService.PreviewDragDrop,
            AddressOf rlvwPlayList_PreviewDragDrop
    End Sub

    ''' <summary>
    ''' Must be called before a drop can be handled, because the drop handler sends its data through
    ''' this notifier.
    ''' </summary>
    Friend Sub Init(notifier As INotifier)
        Me.notifier = notifier
    End Sub

    ''' <summary>
    ''' Loads a whole game: its plays, club codes and, for SYRITRA games only, both team logos, then
    ''' binds the filtered plays and selects the first row. Unlike the list overload it does not
    ''' clear raisePlayChanged first, so selecting row 0 can raise PlayChanged when the flag is
    ''' already True.
    ''' </summary>
    Friend Sub ShowPlayList(ByVal game As Game,
                            Optional playTypeFilter As String = "All",
                            Optional perspective As String = "Home")

        Try
            Me.Game = game
            ' Assigning through the property subscribes to each play's VideoFound.
            Me.Plays = game.Plays
            Me.playListViewTypeId = PlayListViewType.GamePlay
            Me.showLogos = True

            Me.homeClubCode = game.HomeClubCode
            Me.visitClubCode = game.VisitClubCode

            ' Team logos are loaded only for SYRITRA games.
            If game.League = "SYRITRA" Then

                Me.homeTeamLogo = GetImageResource(String.Format("{0}.png", game.HomeClubCode))
                Me.visitTeamLogo = GetImageResource(String.Format("{0}.png", game.VisitClubCode))

            End If

            Me.rlvwPlayList.EnableGrouping = False
            Me.rlvwPlayList.ShowGroups = False

            ' FilterPlays gets the full list, so the filter always applies to all of the game's
            ' plays and never to an earlier filtered result.
            Me.rlvwPlayList.DataSource = CalmeTia.Models.PlayHelpers.FilterPlays(Me.Plays, playTypeFilter, perspective)

            Me.rlvwPlayList.SelectedIndex = 0

            Me.lastSearchPlayIndex = 0

            ' An empty status tells listeners that any earlier search result no longer applies.
            RaiseEvent UpdateSearchStatus(Me, "")

            Me.raisePlayChanged = True

        Catch ex As Exception
            Me.logger.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Compares each row's PlayId with the string through late binding and selects the first match,
    ''' scrolling it into view. Returns False when no row matches or an exception was logged; a
    ''' selection made here can raise PlayChanged.
    ''' </summary>
    Friend Function SelectPlay(ByVal sPlayId As String) As Boolean
        'select the play from play ID check point for that play
        Try
            Dim itm As ListViewDataItem
            'find item in play list with playid
            For i As Integer = 0 To Me.rlvwPlayList.Items.Count - 1
                itm = Me.rlvwPlayList.Items(i)
                If itm.Value.PlayId = sPlayId Then
                    Me.rlvwPlayList.SelectedItem = itm
                    Me.rlvwPlayList.Items(itm.Index).EnsureVisible()
                    Return True
                End If
            Next
        Catch ex As Exception
            Me.logger.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Loads a plain list of plays with no game, so Game is Nothing afterwards and the PlayId
    ''' setter cannot find a play until a game is loaded again. Logos load only for club codes that
    ''' are not empty.
    ''' </summary>
    Friend Sub ShowPlayList(ByVal plays As List(Of Play), Optional showLogos As Boolean = True,
                            Optional homeClubCode As String = "", Optional visitClubCode As String = "",
                            Optional playTypeFilter As String = "All",
                            Optional perspective As String = "Home")
        Try
            Me.Game = Nothing
            Me.Plays = plays
            Me.playListViewTypeId = PlayListViewType.GamePlay
            Me.showLogos = showLogos

            Me.homeClubCode = homeClubCode
            Me.visitClubCode = visitClubCode

            If Not String.IsNullOrEmpty(homeClubCode) Then
                Me.homeTeamLogo = GetImageResource(String.Format("{0}.png", homeClubCode))
            End If

            If Not String.IsNullOrEmpty(visitClubCode) Then
                Me.visitTeamLogo = GetImageResource(String.Format("{0}.png", visitClubCode))
            End If

            Me.rlvwPlayList.EnableGrouping = False
            Me.rlvwPlayList.ShowGroups = False

            ' Binding and clearing the selection run with PlayChanged muted; the flag comes back
            ' on before the final selection below, so exactly that last selection can raise the
            ' event.
            Me.raisePlayChanged = False

            Me.rlvwPlayList.DataSource = CalmeTia.Models.PlayHelpers.FilterPlays(Me.Plays, playTypeFilter, perspective)
            Me.rlvwPlayList.SelectedIndex = -1

            Me.raisePlayChanged = True

            ' Rebuilds the visual items at once so the rows exist before a row is selected and
            ' scrolled to.
            Me.rlvwPlayList.ListViewElement.SynchronizeVisualItems()
            Me.rlvwPlayList.Refresh()

            ' gInitPlayIndex is honoured only when it is 1 or more and below the row count. With
            ' 12 rows, a value of 5 selects and scrolls to row 5, while 0 or 12 fall back to row
            ' 0.
            If gInitPlayIndex > 0 And gInitPlayIndex < Me.rlvwPlayList.Items.Count Then
                Me.rlvwPlayList.SelectedIndex = gInitPlayIndex
                Me.rlvwPlayList.Items(gInitPlayIndex).EnsureVisible()
            Else
                Me.rlvwPlayList.SelectedIndex = 0
            End If

            Me.lastSearchPlayIndex = 0

            Me.raisePlayChanged = True

        Catch ex As Exception
            Me.logger.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads plays for the injury view: no logos, no club codes and no filter, since the list
    ''' itself is bound. The view type is set before binding so that new rows are created as
    ''' InjuryPlayVisualItem.
    ''' </summary>
    Friend Sub ShowInjuryPlayList(ByVal plays As List(Of Play))
        Try
            Me.Game = Nothing
            Me.Plays = plays
            Me.playListViewTypeId = PlayListViewType.InjuryPlay
            Me.showLogos = False

            Me.homeClubCode = ""
            Me.visitClubCode = ""

            Me.homeTeamLogo = Nothing
            Me.visitTeamLogo = Nothing

            Me.rlvwPlayList.EnableGrouping = False
            Me.rlvwPlayList.ShowGroups = False

            ' As in the list overload, binding is muted and only the selection of row 0 below can
            ' raise PlayChanged.
            Me.raisePlayChanged = False

            Me.rlvwPlayList.DataSource = Me.Plays
            Me.rlvwPlayList.SelectedIndex = -1

            Me.raisePlayChanged = True

            Me.rlvwPlayList.ListViewElement.SynchronizeVisualItems()
            Me.rlvwPlayList.Refresh()

            Me.rlvwPlayList.SelectedIndex = 0
            Me.lastSearchPlayIndex = 0

            Me.raisePlayChanged = True

        Catch ex As Exception
            Me.logger.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the row for a play and selects it. A play with an id of 0 or more is matched by
    ''' PlayId. A play with id -1 is matched by the RelativePath of its first video clip, and only
    ''' rows that have clips are checked. With no match, or with id -1 and no clips, the selection
    ''' is left as it was.
    ''' </summary>
    Friend Sub GotoPlay(play As Play)
        Try

            Dim itm As ListViewDataItem = Nothing

            If play.PlayId > -1 Then

                itm = (From i As ListViewDataItem In Me.rlvwPlayList.Items
                       Where DirectCast(i.DataBoundItem, Play).PlayId = play.PlayId).FirstOrDefault

            ElseIf play.VideoClips.Count > 0 Then

                itm = (From i As ListViewDataItem In Me.rlvwPlayList.Items
                       Where DirectCast(i.DataBoundItem, Play).VideoClips.Count > 0 AndAlso
                           DirectCast(i.DataBoundItem, Play).VideoClips(0).RelativePath = play.VideoClips(0).RelativePath).FirstOrDefault

            End If

            If itm IsNot Nothing Then
                Me.rlvwPlayList.SelectedItem = itm
            End If

            Me.rlvwPlayList.ListViewElement.SynchronizeVisualItems()
            Me.rlvwPlayList.Refresh()

        Catch ex As Exception
            Me.logger.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Has no range check and no catch; playIndex must be from 0 to Items.Count - 1.
    ''' </summary>
    Friend Sub GotoPlay(playIndex As Integer)
        Me.rlvwPlayList.SelectedItem = Me.rlvwPlayList.Items(playIndex)
    End Sub

    ''' <summary>
    ''' Finds the next or previous play whose description contains searchText, ignoring case,
    ''' selects it and raises UpdateSearchStatus with its position among all matches, such as "2 \
    ''' 5". When the scan reaches the end of the list it wraps around by calling itself once.
    ''' </summary>
    Friend Sub SearchPlaylist(searchText As String, searchStartPos As SearchStartPosition)
        Dim shotCount As Short = 0
        Dim startSearchIndex As Integer = 0

        Try

            ' With 10 rows and lastSearchPlayIndex 3, Next starts at 4 and Prev at 2. Next from 9
            ' starts at 0, Prev from 0 starts at 9, and First keeps the start at 0.
            If searchStartPos = SearchStartPosition.Next Then
                If lastSearchPlayIndex < Me.rlvwPlayList.Items.Count - 1 Then
                    startSearchIndex = Me.lastSearchPlayIndex + 1
                Else
                    startSearchIndex = 0
                End If
            ElseIf searchStartPos = SearchStartPosition.Prev Then
                If lastSearchPlayIndex > 0 Then
                    startSearchIndex = Me.lastSearchPlayIndex - 1
                Else
                    startSearchIndex = Me.rlvwPlayList.Items.Count - 1
                End If
            End If

            ' Every matching row is collected first, so the status can show the hit's position
            ' among all matches and the total, and a count of zero means not found.
            Call arrMenuFindPlays.Clear()

            For i As Integer = 0 To rlvwPlayList.Items.Count - 1
                If DirectCast(rlvwPlayList.Items(i).DataBoundItem, Play).PlayDescription.
                    IndexOf(searchText, 0, StringComparison.OrdinalIgnoreCase) >= 0 Then

                    shotCount += 1
                    arrMenuFindPlays.Add(rlvwPlayList.Items(i))
                End If
            Next

            ' First and Next both scan forward from startSearchIndex; any other value scans
            ' backward.
            If searchStartPos = SearchStartPosition.First Or searchStartPos = SearchStartPosition.Next Then

                For i As Integer = startSearchIndex To Me.rlvwPlayList.Items.Count - 1
                    If SearchPlayDescription(i, searchText) Then
                        RaiseEvent UpdateSearchStatus(Me,
                            CStr(arrMenuFindPlays.IndexOf(Me.rlvwPlayList.Items(i)) + 1) & " \ " & CStr(shotCount))
                        Return
                    End If
                Next

                ' No hit between the start and the end while matches exist: setting the index to
                ' the last row makes the recursive Next call start at 0. A recursive First call
                ' starts at 0 again and scans the whole list.
                If shotCount > 0 Then
                    Me.rlvwPlayList.Items(0).EnsureVisible()
                    Me.lastSearchPlayIndex = Me.rlvwPlayList.Items.Count - 1
                    SearchPlaylist(searchText, searchStartPos)
                    Return
                End If
            Else

                For i As Integer = startSearchIndex To 0 Step -1

                    If SearchPlayDescription(i, searchText) Then
                        RaiseEvent UpdateSearchStatus(Me,
                            CStr(arrMenuFindPlays.IndexOf(Me.rlvwPlayList.Items(i)) + 1) & " \ " & CStr(shotCount))
                        Return
                    End If
                Next

                If shotCount > 0 Then
                    If Me.rlvwPlayList.Items.Count > 0 Then
                        Me.rlvwPlayList.Items(Me.rlvwPlayList.Items.Count - 1).EnsureVisible()
                    End If

                    ' Same wrap going backward: index 0 makes the recursive Prev call start at the
                    ' last row, where a match is sure to be found.
                    Me.lastSearchPlayIndex = 0
                    SearchPlaylist(searchText, searchStartPos)
                    Return
                End If
            End If

            ' Reached only when no row matches, since every branch with a hit returns before this
            ' point.
            RadMessageBox.Show("Search value """ & searchText & """ was not found.",
                               [Global].gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)

        Catch ex As Exception
            Me.logger.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Selecting the row here can raise PlayChanged through SelectedItemChanged when
    ''' raisePlayChanged is True. lastSearchPlayIndex is updated only on a hit, which the next Next
    ''' or Prev search starts from.
    ''' </summary>
    Private Function SearchPlayDescription(ByVal playIndex As Integer, ByVal searchText As String) As Boolean
        If DirectCast(Me.rlvwPlayList.Items(playIndex).DataBoundItem, Play).PlayDescription.
            IndexOf(searchText, 0, StringComparison.OrdinalIgnoreCase) >= 0 Then

            Me.rlvwPlayList.SelectedItem = Me.rlvwPlayList.Items(playIndex)
            Me.rlvwPlayList.SelectedItem.EnsureVisible()
            Me.lastSearchPlayIndex = playIndex

            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Holds the rows matched by the latest search; SearchPlaylist clears and refills it on each
    ''' call.
    ''' </summary>
    Private arrMenuFindPlays As New ArrayList()

    ''' <summary>
    ''' Rebinds the filtered Plays list and selects row 0 with the selection event muted, then
    ''' raises PlayChanged itself once. Listeners get a single notice for the new first row even
    ''' when the same play was selected before. Does nothing when no plays were loaded.
    ''' </summary>
    Friend Sub ApplyFilter(playTypeFilter As String, Optional perspective As String = "Home")
        Try
            If Me.Plays IsNot Nothing Then
                Me.raisePlayChanged = False

                Me.rlvwPlayList.DataBindings.Clear()
                Me.rlvwPlayList.DataSource = CalmeTia.Models.PlayHelpers.FilterPlays(Me.Plays, playTypeFilter, perspective)
                Me.rlvwPlayList.SelectedIndex = 0

                Me.raisePlayChanged = True

                Me.lastSearchPlayIndex = 0

                CalmeTia.Models.SYRITRALogging.Debug("ApplFilter: Invoked, calling play changed event")

                Me.RaisePlayChangedEvent()
            End If

        Catch ex As Exception
            Me.logger.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when no row is selected. Otherwise it records the first selected play's id in
    ''' the backing field, not the PlayId property, so the list is not reselected, and then raises
    ''' PlayChanged.
    ''' </summary>
    Private Sub RaisePlayChangedEvent()

        If Me.rlvwPlayList.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim selectedPlay As Play = CType(Me.rlvwPlayList.SelectedItems.Item(0).Value, Play)

        Me._playId = selectedPlay.PlayId

        SYRITRALogging.Debug(String.Format("RaisePlayChangedEvent: rlvwPlayList.SelectedIndex = {0}", Me.rlvwPlayList.SelectedIndex))

        RaiseEvent PlayChanged(Me, New PlayChangedEventArgs(selectedPlay,
                                                            Me.rlvwPlayList.SelectedIndex,
                                                            Me.rlvwPlayList.Items.Count))
    End Sub

    ''' <summary>
    ''' Resynchronises all visual items. When called off the UI thread, Invoke runs the work on the
    ''' list's own thread and waits until it finishes, because the visual items may only be touched
    ''' there.
    ''' </summary>
    Friend Sub RefreshList()
        Try
            If Me.rlvwPlayList.InvokeRequired Then
                Me.rlvwPlayList.Invoke(New MethodInvoker(Sub()
                                                             Try
                                                                 Me.rlvwPlayList.ListViewElement.SynchronizeVisualItems()
                                                             Catch ex As Exception
                                                                 Me.logger.Error(ex)
                                                             End Try
                                                         End Sub))
            Else
                Me.rlvwPlayList.ListViewElement.SynchronizeVisualItems()
            End If
        Catch ex As Exception
            Me.logger.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Performs the same full resynchronisation as the parameterless overload, with the same thread
    ''' handling.
    ''' </summary>
    Friend Sub RefreshList(playId As Integer)
        Try
            If Me.rlvwPlayList.InvokeRequired Then
                Me.rlvwPlayList.Invoke(New MethodInvoker(Sub()
                                                             Try
                                                                 Me.rlvwPlayList.ListViewElement.SynchronizeVisualItems()
                                                             Catch ex As Exception
                                                                 Me.logger.Error(ex)
                                                             End Try
                                                         End Sub))
            Else
                Me.rlvwPlayList.ListViewElement.SynchronizeVisualItems()
            End If
        Catch ex As Exception
            Me.logger.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds the given list as it is, with no filter. Plays is not changed, so a later ApplyFilter
    ''' rebinds from the list loaded earlier. Selecting row 0 is not muted and can raise
    ''' PlayChanged.
    ''' </summary>
    Friend Sub SetPlayList(plays As List(Of Play))
        Me.rlvwPlayList.DataBindings.Clear()
        Me.rlvwPlayList.DataSource = plays
        Me.rlvwPlayList.SelectedIndex = 0

        Me.lastSearchPlayIndex = 0
        Me.raisePlayChanged = True
    End Sub

    ''' <summary>
    ''' Moves the selection down one row, which can raise PlayChanged, and returns the new play.
    ''' Returns Nothing on the last row, or when the list is empty, since -1 is not below Count - 1
    ''' = -1.
    ''' </summary>
    Friend Function NextPlay() As Play
        If Me.rlvwPlayList.SelectedIndex < Me.rlvwPlayList.Items.Count - 1 Then
            Me.rlvwPlayList.SelectedIndex += 1
            Return TryCast(Me.rlvwPlayList.SelectedItem.Value, Play)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Moves the selection up one row and returns the new play; returns Nothing when the first row
    ''' or no row is selected.
    ''' </summary>
    Friend Function PrevPlay() As Play
        If Me.rlvwPlayList.SelectedIndex > 0 Then
            Me.rlvwPlayList.SelectedIndex -= 1
            Return TryCast(Me.rlvwPlayList.SelectedItem.Value, Play)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Only the bound list is emptied; Plays still holds the loaded plays for ApplyFilter.
    ''' </summary>
    Friend Sub ClearPlays()
        Me.rlvwPlayList.DataBindings.Clear()
        Me.rlvwPlayList.DataSource = New List(Of Play)
    End Sub

    ''' <summary>
    ''' Removes the first row whose play has the same PlayId from the list view's items; Plays is
    ''' not changed here.
    ''' </summary>
    Friend Sub RemovePlay(play As Play)
        Dim itm As ListViewDataItem = (From i As ListViewDataItem In Me.rlvwPlayList.Items
                                                 Where DirectCast(i.DataBoundItem, Play).PlayId = play.PlayId).FirstOrDefault
        If itm IsNot Nothing Then
            Me.rlvwPlayList.Items.Remove(itm)
        End If
    End Sub

    Friend Sub SelectAllPlays()
        Me.rlvwPlayList.Select(Me.rlvwPlayList.Items.ToArray)
    End Sub

    ''' <summary>
    ''' Only the default SimpleListViewVisualItem is replaced, with a class chosen from the view
    ''' type that is current when the row is created.
    ''' </summary>
    Private Sub lvwPlayList_VisualItemCreating(sender As Object, e As ListViewVisualItemCreatingEventArgs) Handles rlvwPlayList.VisualItemCreating
        If TypeOf e.VisualItem Is SimpleListViewVisualItem Then
            If playListViewTypeId = PlayListViewType.GamePlay Then
                e.VisualItem = New CalmeTia.TelerikHelpers.PlayVisualItem()

            Else
                e.VisualItem = New CalmeTia.TelerikHelpers.InjuryPlayVisualItem()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Visual items are reused for different plays as the list scrolls, so each pass sets every
    ''' look it needs. Selection colour wins over hover colour, and otherwise the local values are
    ''' cleared to return to the theme.
    ''' </summary>
    Private Sub lvwPlayList_VisualItemFormatting(sender As Object, e As ListViewVisualItemEventArgs) Handles rlvwPlayList.VisualItemFormatting
        Try
            If TypeOf e.VisualItem Is CalmeTia.TelerikHelpers.PlayVisualItem Then
                Dim simpleVisualItem As CalmeTia.TelerikHelpers.PlayVisualItem = CType(e.VisualItem, CalmeTia.TelerikHelpers.PlayVisualItem)

                If e.VisualItem.Selected Then
                    e.VisualItem.BackColor = Me.SelectedItemBackColor
                    e.VisualItem.NumberOfColors = 1
                    e.VisualItem.GradientStyle = GradientStyles.Solid

                ElseIf simpleVisualItem.ContainsMouse Then
                    e.VisualItem.BackColor = Me.HoverItemBackColor
                    e.VisualItem.GradientStyle = GradientStyles.Solid
                Else
                    ' A visual item shown for another play before drops that play's colours.
                    e.VisualItem.ResetValue(LightVisualElement.GradientStyleProperty, Telerik.WinControls.ValueResetFlags.Local)
                    e.VisualItem.ResetValue(VisualElement.BackColorProperty, Telerik.WinControls.ValueResetFlags.Local)
                End If

                If Me.ShowItemSeparator Then
                    e.VisualItem.DrawBorder = True
                    e.VisualItem.BorderBoxStyle = BorderBoxStyle.FourBorders
                    e.VisualItem.BorderLeftWidth = 0
                    e.VisualItem.BorderRightWidth = 0
                    e.VisualItem.BorderTopWidth = 0
                    e.VisualItem.BorderBottomWidth = Me.SeparatorLineWidth
                    e.VisualItem.BorderBottomColor = Me.SeparatorLineColor
                End If

                Dim play As Play = CType(e.VisualItem.Data.DataBoundItem, Play)
                ' The logo follows the possession team and is set only for SYRITRA video plays.
                ' Its image is looked up by club code plus ".png".
                If play.MediaItemType = MediaItemType.Play AndAlso play.League = "SYRITRA" Then simpleVisualItem.logo.Image = GetImageResource(play.PossessionTeam & ".png")

            ElseIf TypeOf e.VisualItem Is CalmeTia.TelerikHelpers.InjuryPlayVisualItem Then
                If e.VisualItem.Selected Then
                    e.VisualItem.BackColor = Me.SelectedItemBackColor
                    e.VisualItem.NumberOfColors = 1
                    e.VisualItem.GradientStyle = GradientStyles.Solid
                Else
                    e.VisualItem.ResetValue(LightVisualElement.GradientStyleProperty, Telerik.WinControls.ValueResetFlags.Local)
                    e.VisualItem.ResetValue(VisualElement.BackColorProperty, Telerik.WinControls.ValueResetFlags.Local)
                End If
            End If

            ' Removing before adding means a reused visual item keeps exactly one subscription to
            ' each handler, however often it is formatted.
            RemoveHandler e.VisualItem.MouseEnter, AddressOf VisualItem_MouseEnter
            RemoveHandler e.VisualItem.MouseLeave, AddressOf VisualItem_MouseLeave

            AddHandler e.VisualItem.MouseEnter, AddressOf VisualItem_MouseEnter
            AddHandler e.VisualItem.MouseLeave, AddressOf VisualItem_MouseLeave

            ' Applies the separator to every visual item type, including injury rows, which the
            ' PlayVisualItem branch above does not reach.
            If Me.ShowItemSeparator Then
                e.VisualItem.DrawBorder = True
                e.VisualItem.BorderBoxStyle = BorderBoxStyle.FourBorders
                e.VisualItem.BorderLeftWidth = 0
                e.VisualItem.BorderRightWidth = 0
                e.VisualItem.BorderTopWidth = 0
                e.VisualItem.BorderBottomWidth = Me.SeparatorLineWidth
                e.VisualItem.BorderBottomColor = Me.SeparatorLineColor
            End If

        Catch ex As Exception
            Me.logger.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' PlayChanged is raised only when a row is selected and raisePlayChanged is True, so the mute
    ''' in the load and filter methods works here.
    ''' </summary>
    Private Sub lvwPlayList_SelectedItemChanged(sender As Object, e As EventArgs) Handles rlvwPlayList.SelectedItemChanged
        Try
            Dim element As RadElement = Me.rlvwPlayList.ElementTree.GetElementAtPoint(Control.MousePosition)

            If (Me.rlvwPlayList.SelectedItems.Count > 0) And
                Me.raisePlayChanged Then

                CalmeTia.Models.SYRITRALogging.Debug("lvwPlayList_SelectedItemChanged: raising play changed event")
                Me.RaisePlayChangedEvent()
            End If

        Catch ex As Exception
            Me.logger.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Gives a selected row its selection colour back after the hover colour; other rows drop their
    ''' local colour and return to the theme.
    ''' </summary>
    Private Sub VisualItem_MouseLeave(sender As Object, e As EventArgs)
        Dim simpleVisualItem As SimpleListViewVisualItem = CType(sender, SimpleListViewVisualItem)

        If simpleVisualItem IsNot Nothing Then
            simpleVisualItem.ResetValue(LightVisualElement.GradientStyleProperty, Telerik.WinControls.ValueResetFlags.Local)

            If simpleVisualItem.Selected Then
                simpleVisualItem.BackColor = Me.SelectedItemBackColor
            Else
                simpleVisualItem.ResetValue(VisualElement.BackColorProperty, Telerik.WinControls.ValueResetFlags.Local)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the hover colour on any row, including a selected one; VisualItem_MouseLeave restores
    ''' the selection colour afterwards.
    ''' </summary>
    Private Sub VisualItem_MouseEnter(sender As Object, e As EventArgs)
        Dim simpleVisualItem As SimpleListViewVisualItem = CType(sender, SimpleListViewVisualItem)

        If simpleVisualItem IsNot Nothing Then
            simpleVisualItem.GradientStyle = GradientStyles.Solid
            simpleVisualItem.BackColor = Me.HoverItemBackColor
        End If
    End Sub

    ''' <summary>
    ''' Allows a drop only over a list row, a detail view element or cell, or a tree node element;
    ''' any other target refuses it.
    ''' </summary>
    Private Sub rlvwPlayList_PreviewDragOver(sender As Object, e As RadDragOverEventArgs)
        Try
            e.CanDrop = TypeOf e.HitTarget Is ListViewDataItem OrElse
                TypeOf e.HitTarget Is DetailListViewElement OrElse
                TypeOf e.HitTarget Is TreeNodeElement OrElse
                TypeOf e.HitTarget Is DetailListViewDataCellElement

        Catch ex As Exception
            CalmeTia.Models.SYRITRALogging.Error(String.Format("Error determining if drop target is valid: {0}", ex.Message), ex)
            RadMessageBox.Show(String.Format("Error determining if drop target is valid: {0}", ex.Message),
                           [Global].gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)
        End Try
    End Sub

    ''' <summary>
    ''' Collects the plays being dragged and sends them with the source, target and drop location as
    ''' a PlaysDropped message. For the accepted target types, Handled is set to True even when no
    ''' play was collected and nothing was sent.
    ''' </summary>
    Private Sub rlvwPlayList_PreviewDragDrop(sender As Object, e As RadDropEventArgs)
        Try
            If TypeOf e.HitTarget Is ListViewDataItem OrElse
                TypeOf e.HitTarget Is DetailListViewElement OrElse
                TypeOf e.HitTarget Is RadTreeNode OrElse
                TypeOf e.HitTarget Is TreeNodeElement OrElse
                TypeOf e.HitTarget Is DetailListViewDataCellElement Then

                Dim service As ListViewDragDropService = Me.rlvwPlayList.ListViewElement.DragDropService

                Dim dropData As New CalmeTia.Models.DroppedPlays
                dropData.Source = Me
                dropData.Target = e.HitTarget
                dropData.DropLocation = e.DropLocation
                dropData.Plays = New List(Of Play)

                ' A single-row drag can leave DraggedItems empty, so DraggedItem is read instead;
                ' rows that are not bound to a Play are skipped in both paths.
                If service.DraggedItems Is Nothing OrElse service.DraggedItems.Count = 0 Then

                    Dim play As Play = TryCast(service.DraggedItem.DataBoundItem, Play)

                    If play IsNot Nothing Then
                        dropData.Plays.Add(play)
                    End If
                Else

                    For Each itm As ListViewDataItem In service.DraggedItems

                        Dim play As Play = TryCast(itm.DataBoundItem, Play)

                        If play IsNot Nothing Then
                            dropData.Plays.Add(play)
                        End If
                    Next
                End If

                If dropData.Plays.Count > 0 Then
                    Me.notifier.Notify(Of CalmeTia.Models.DroppedPlays)(Me, MessageType.PlaysDropped, dropData)
                End If

                e.Handled = True

            Else
                e.Handled = False
            End If

        Catch ex As Exception
            ' A failed drop, including one made before Init supplied a notifier, is logged and
            ' shown to the user instead of being thrown.
            CalmeTia.Models.SYRITRALogging.Error(String.Format("Error dropping selected plays: {0}", ex.Message), ex)
            RadMessageBox.Show(String.Format("Error dropping plays on target: {0}", ex.Message),
                           [Global].gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the click with this control as the sender and the list view's mouse arguments
    ''' unchanged.
    ''' </summary>
    Private Sub lvwPlayList_MouseClick(sender As Object, e As Windows.Forms.MouseEventArgs) Handles rlvwPlayList.MouseClick
        RaiseEvent PlayListClicked(Me, e)
    End Sub

    Private Sub rlvwPlayList_KeyDown(sender As Object, e As KeyEventArgs) Handles rlvwPlayList.KeyDown
        RaiseEvent KeyDown(sender, e)
    End Sub

    ''' <summary>
    ''' Carries search status text: a position such as "3 \ 7", or an empty string when a game is
    ''' loaded.
    ''' </summary>
    Friend Event UpdateSearchStatus As EventHandler(Of String)


End Class
End Namespace
