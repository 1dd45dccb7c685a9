Imports System.Reflection
Imports System.Windows.Forms
Imports CalmeTia
Imports Xunit

''' <summary>
''' Form1's Search tab handlers. The form is built but not shown (its Load needs the splash
''' screen); each event is raised on its control, so the Handles clauses are what calls the handler.
''' </summary>
Public Class Form1HandlerTests
    ''' <summary>
    ''' Instance, static, public and non-public together, so one flag set reaches Form1's private
    ''' handlers and fields, the Global module's shared members and Control's protected On methods
    ''' alike.
    ''' </summary>
    Const AnyMember As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>
    ''' Reads a member by name: given a Type it reads a shared member with no target, given an
    ''' object it reads that object's instance member. A property is tried first, then a field; if
    ''' neither exists, GetField returns Nothing and the call on it throws, which fails the test.
    ''' </summary>
    Private Shared Function Member(owner As Object, name As String) As Object
        Dim type As Type = If(TypeOf owner Is Type, CType(owner, Type), owner.GetType())
        Dim target As Object = If(TypeOf owner Is Type, Nothing, owner)
        ' Controls declared WithEvents are properties in Visual Basic, so the property lookup is
        ' what finds them; plain fields such as mLookupPlayerId fall through to GetField.
        Dim p = type.GetProperty(name, AnyMember)
        If p IsNot Nothing Then Return p.GetValue(target)
        Return type.GetField(name, AnyMember).GetValue(target)
    End Function

    Private Shared Sub Raise(control As Control, onEvent As String)
        ' The On method is looked up on Control but invoked on the given control, and Invoke
        ' dispatches virtually, so the event is raised the way a real click or key would raise it.
        GetType(Control).GetMethod(onEvent, AnyMember).Invoke(control, {EventArgs.Empty})
    End Sub

    ' Mono's ListView keeps its selection only once it has a window handle, as a shown form's lists do.
    Private Shared Function NewForm1() As Form1
        Dim form As New Form1
        ' Declared before it is assigned so the lambda can call itself through the captured
        ' variable; it visits every descendant depth first.
        Dim createHandles As Action(Of Control) = Sub(parent)
                                                      For Each child As Control In parent.Controls
                                                          ' Reading Handle creates the window handle; the
                                                          ' value itself is not used.
                                                          Dim handle = child.Handle
                                                          createHandles(child)
                                                      Next
                                                  End Sub
        createHandles(form)
        Return form
    End Function

    ' Form1's Search tab as InitAdvancedSearchTab leaves it, read from the sample league through the stand-in.
    Private Shared Function InitializedForm() As Form1
        Dim globals As Type = GetType(Form1).Assembly.GetType("CalmeTia.Global")
        ' Fills the shared connection table under "NFL", the same key gLeagueSearch gets next,
        ' before InitAdvancedSearchTab runs; the entry stays for later tests since the table is
        ' shared.
        CType(Member(globals, "gSqlConnsAppConfig"), Hashtable)("NFL") = "Data Source=127.0.0.1,14330;User ID=sa;Password=StandIn1"
        globals.GetField("gLeagueSearch", AnyMember).SetValue(Nothing, "NFL")
        Dim form = NewForm1()
        ' Called directly because the form's Load is never run here.
        GetType(Form1).GetMethod("InitAdvancedSearchTab", AnyMember).Invoke(form, Nothing)
        Return form
    End Function

    <Fact>
    Public Sub SearchTabInitFillsSeasonsAndTheSeasonTypesWeeks()
        Dim form = InitializedForm()
        Dim seasons = CType(Member(form, "lvwSeasonGSIS"), ListView)
        Dim weeks = CType(Member(form, "lvwWeekGSIS"), ListView)
        Dim seasonType = CType(Member(form, "cboSeasonTypeGSIS"), ComboBox)

        Assert.Equal("2012", seasons.Items(1).Text)
        Assert.Equal(18, weeks.Items.Count)
        ' Changing the index raises the combo box's change event, whose handler refills the week
        ' list for that season type.
        seasonType.SelectedIndex = 3
        Assert.Equal({"ALL", "Wildcard", "Divisional", "Conference", "Super Bowl", "Pro Bowl"}, weeks.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        ' The rows carry a string Tag; here the Super Bowl row at index 4 holds "4".
        Assert.Equal("4", weeks.Items(4).Tag)
        ' After the refill the ALL row, index 0, starts selected.
        Assert.True(weeks.Items(0).Selected)
    End Sub

    <Fact>
    Public Sub ClearPutsEveryCriterionBack()
        Dim form = InitializedForm()
        Dim weeks = CType(Member(form, "lvwWeekGSIS"), ListView)
        ' Every criterion below is moved off its default so the Clear click has something to undo
        ' on each.
        CType(Member(form, "cboSeasonTypeGSIS"), ComboBox).SelectedIndex = 1
        weeks.Items(0).Selected = False
        weeks.Items(3).Selected = True
        CType(Member(form, "radKicks"), RadioButton).Checked = True
        CType(Member(form, "txtYDGFromGSIS"), TextBox).Text = "5"
        CType(Member(form, "txtPlayDescGSIS"), TextBox).Text = "run"
        CType(Member(form, "lstPlayersPP"), ListBox).Items.Add("Smith, Sam")

        Raise(CType(Member(form, "btnClear"), Button), "OnClick")

        Assert.Equal("Regular", CType(Member(form, "cboSeasonTypeGSIS"), ComboBox).Text)
        ' Only the ALL row stays selected; the week row picked above is deselected again.
        Assert.Equal({0}, weeks.SelectedIndices.Cast(Of Integer))
        Assert.True(CType(Member(form, "radOffense"), RadioButton).Checked)
        ' The statistics list is back to the Offense set, checked through its second row.
        Assert.Equal("Fumble - Forced", CType(Member(form, "lvwStatisticsGSIS"), ListView).Items(1).Text)
        ' Yards-from goes back to "0", not to an empty box.
        Assert.Equal("0", CType(Member(form, "txtYDGFromGSIS"), TextBox).Text)
        Assert.Equal("", CType(Member(form, "txtPlayDescGSIS"), TextBox).Text)
        Assert.Empty(CType(Member(form, "lstPlayersPP"), ListBox).Items)
    End Sub

    <Fact>
    Public Sub PlayerLookupFillsThePlayerAndPlayerClearEmptiesIt()
        Dim form = NewForm1()
        Dim player = CType(Member(form, "txtPlayerGSIS"), TextBox)
        ' Answers the lookup dialog once it is up, as picking a player does.
        Dim answer As New Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    ' ToList takes a copy before the dialog is changed, since
                                    ' setting DialogResult closes it and alters OpenForms.
                                    For Each lookup In Application.OpenForms.OfType(Of frmPlayerLookup)().ToList()
                                        ' Stopped at once so a later tick cannot answer a second
                                        ' lookup.
                                        answer.Stop()
                                        GetType(frmPlayerLookup).GetField("mLookupPlayerName", AnyMember).SetValue(lookup, "Smith, Sam")
                                        GetType(frmPlayerLookup).GetField("mLookupGSISPlayerId", AnyMember).SetValue(lookup, "SMI123456")
                                        ' Setting DialogResult on a modal form closes it,
                                        ' returning control to the handler behind btnPlayerLookup.
                                        lookup.DialogResult = DialogResult.OK
                                    Next
                                End Sub
        answer.Start()

        ' This call returns only once the timer has closed the dialog.
        Raise(CType(Member(form, "btnPlayerLookup"), Button), "OnClick")

        Assert.Equal("Smith, Sam", player.Text)
        ' The lookup's id lands in the form's own mLookupPlayerId field.
        Assert.Equal("SMI123456", Member(form, "mLookupPlayerId"))
        Raise(CType(Member(form, "btnPlayerClear"), Button), "OnClick")
        Assert.Equal("", player.Text)
        Assert.Equal("", Member(form, "mLookupPlayerId"))
    End Sub

    <Fact>
    Public Sub MediaAtEndWithNoPlaySelectedLeavesTheListAlone()
        Dim form = NewForm1()
        GetType(Form1).GetField("curZoomLevel", AnyMember).SetValue(form, 1.0)
        ' The player reaches the end of its media while the play list is empty.
        GetType(Form1).GetMethod("CalroMex_MediaAtEnd", AnyMember).Invoke(form, {form, EventArgs.Empty})
        ' Invoke would rethrow any exception from the handler, so reaching this assert shows it
        ' returned, and the list is still empty.
        Assert.Empty(CType(Member(form, "lvwPlays"), ListView).Items)
    End Sub

    ' A drag that starts before any play is selected, or before any tree node was highlighted.
    <Fact>
    Public Sub DragOverWithNothingSelectedOrHighlightedRefusesTheDrop()
        Dim globals As Type = GetType(Form1).Assembly.GetType("CalmeTia.Global")
        ' Added to the shared connection table before the form is built and before
        ' InitializePlaylistManager runs further down.
        CType(Member(globals, "gSqlConnsAppConfig"), Hashtable)("GamevideoUser") = "Data Source=127.0.0.1,14330;User ID=sa;Password=StandIn1"
        Dim form = NewForm1()
        ' The dragged data is the play list's empty selection; the key state is 1, the point 0,0
        ' and Move the starting effect, so a handler that leaves Effect alone would fail the None
        ' check.
        Dim overPlays As New DragEventArgs(New DataObject(CType(Member(form, "lvwPlays"), ListView).SelectedItems), 1, 0, 0, DragDropEffects.All, DragDropEffects.Move)
        GetType(Control).GetMethod("OnDragOver", AnyMember).Invoke(Member(form, "lvwPlays"), {overPlays})
        Assert.Equal(DragDropEffects.None, overPlays.Effect)

        ' A playlist dragged over itself as the first move of the drag.
        GetType(Form1).GetMethod("InitializePlaylistManager", AnyMember).Invoke(form, Nothing)
        Dim root = CType(Member(globals, "gMPLManager"), JalnoTra.MediaPlayListManager).Root
        Dim parent As New JalnoTra.MediaPlayList With {.Name = "Drag test"}
        ' Starts as Nothing so the Finally block knows whether the child was ever read back.
        Dim child As JalnoTra.MediaItem = Nothing
        root.MediaItems.Add(parent)
        Try
            parent.MediaItems.Add(New JalnoTra.MediaPlayList With {.Name = "Drag test child"})
            ' Read back as the tree reads playlists, with the parent the database stored.
            parent.MediaItems.Refresh()
            child = parent.MediaItems("Drag test child")
            Dim tree = CType(Member(form, "trvPlaylists"), TreeView)
            Dim parentNode As New TreeNode(parent.Name) With {.Tag = parent}
            tree.Nodes.Insert(0, parentNode)
            ' The empty placeholder gives the node something to expand.
            parentNode.Nodes.Add("")
            ' Expanding builds the child nodes from the playlist, as the tree does.
            parentNode.Expand()
            Dim childNode = parentNode.Nodes(0)
            ' DragEventArgs carries screen coordinates, so a point two pixels inside the child
            ' node's bounds is converted from tree coordinates.
            Dim over = tree.PointToScreen(New Drawing.Point(childNode.Bounds.X + 2, childNode.Bounds.Y + 2))
            ' The dragged data is the child node itself, dragged over its own position.
            Dim overTree As New DragEventArgs(New DataObject(childNode), 1, over.X, over.Y, DragDropEffects.All, DragDropEffects.Move)
            GetType(Control).GetMethod("OnDragOver", AnyMember).Invoke(tree, {overTree})
            Assert.Equal(DragDropEffects.None, overTree.Effect)
        Finally
            ' The child is removed before its parent, and both in Finally, so the test playlists
            ' do not stay behind when an assert fails.
            If child IsNot Nothing Then parent.MediaItems.Remove(child, False)
            root.MediaItems.Remove(parent, False)
        End Try
    End Sub
End Class
