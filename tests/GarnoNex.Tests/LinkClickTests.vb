Imports System.Reflection
Imports GarnoNex
Imports Xunit

' The link tests of the Recordings catalogue's window, and of frmTags beside it.
Partial Public Class RecordingsTests

    ''' <summary>
    ''' xUnit creates a new instance for every test, so each test in this partial class, including
    ''' those in RecordingsTests.vb, gets its own gLorleNia object.
    ''' </summary>
    Public Sub New()
        util.gLorleNia = New AxLorleNia.AxLorleNiaAx
    End Sub

    ' A user's left click on the link text: the button-down and button-up messages at a point of the link.
    Private Shared Sub ClickLink(link As LinkLabel)
        ' PointInLink is private to LinkLabel; it returns a non-Nothing value only for a point
        ' lying on link text, which the search below relies on.
        Dim pointInLink = GetType(LinkLabel).GetMethod("PointInLink", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' WndProc is protected, so reflection is used to hand messages to the control as if the
        ' system had sent them.
        Dim wndProc = GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' Scans every pixel row by row and keeps the first one inside a link; for a width of 100,
        ' i = 205 gives (5, 2). First throws if the label has no link area.
        Dim at = Enumerable.Range(0, link.Width * link.Height).Select(Function(i) New Point(i Mod link.Width, i \ link.Width)).
            First(Function(p) pointInLink.Invoke(link, New Object() {p.X, p.Y}) IsNot Nothing)
        ' The point is packed with y in the high 16 bits and x in the low ones, so (5, 2) becomes
        ' 2 << 16 Or 5 = 131077.
        Dim lParam As New IntPtr(at.Y << 16 Or at.X)
        ' Both messages go to the same point, in order; reading link.Handle also creates the
        ' handle if the label has none yet.
        wndProc.Invoke(link, New Object() {Message.Create(link.Handle, &H201, New IntPtr(1), lParam)})
        wndProc.Invoke(link, New Object() {Message.Create(link.Handle, &H202, IntPtr.Zero, lParam)})
    End Sub

    <Fact>
    Public Sub OneClickOnBrowseOpensTheFolderDialogOnce()
        ' Handles are collected in a set so a dialog seen on several ticks counts once, while each
        ' newly opened dialog adds a new handle.
        Dim shown As New HashSet(Of IntPtr)
        Using form As New Recordings, dialogDriver As New Timer With {.Interval = 100}
            form.mRecordings = NewCatalogue()
            form.Show()
            ' Stands for the user: each folder dialog that opens (a new window each time) is cancelled.
            AddHandler dialogDriver.Tick, Sub()
                                              ' ToList takes a snapshot first, because closing a
                                              ' dialog changes OpenForms while it is being
                                              ' enumerated.
                                              For Each dialog In Application.OpenForms.OfType(Of Form).Where(Function(f) f.Visible AndAlso f.Text = "Browse For Folder").ToList()
                                                  shown.Add(dialog.Handle)
                                                  ' Setting DialogResult on a modal form closes it, so
                                                  ' the code that opened the dialog continues with
                                                  ' Cancel.
                                                  dialog.DialogResult = DialogResult.Cancel
                                              Next
                                          End Sub
            dialogDriver.Start()

            ' ClickLink does not return while the folder dialog is open; the dialog's modal loop
            ' is what lets the timer's Tick run and cancel it.
            ClickLink(form.llBrowse)

            ' A second dialog opened by the same click would add a second handle and fail this
            ' check.
            Assert.Single(shown)
        End Using
    End Sub

    <Fact>
    Public Sub OneClickOnLoadSelectsTheRecordingOnce()
        Dim selected As New List(Of RecordingsClass.Recording)
        Using form As New Recordings, clicker As New Timer With {.Interval = 100}
            form.mRecordings = NewCatalogue()
            ' With one recording the list shows a day header at index 0, which is why the handler
            ' below selects item 1.
            form.mRecordings.AddRecording("2", "KRVH", "12/13/2026 18:00:00", 29.97)
            AddHandler form.RecordingSelected, Sub(r) selected.Add(r)
            AddHandler clicker.Tick, Sub()
                                         ' Stopping the timer first makes the handler run once,
                                         ' even though ShowDialog keeps pumping messages
                                         ' afterwards.
                                         clicker.Stop()
                                         form.lvRecordings.Items(1).Selected = True
                                         ClickLink(form.llLoad)
                                         ' The load click may already have closed the form;
                                         ' closing it otherwise ends ShowDialog so the test can
                                         ' continue.
                                         If form.Visible Then form.Close()
                                     End Sub
            clicker.Start()

            ' The handler runs inside ShowDialog's message loop, so everything it does happens
            ' before ShowDialog returns.
            form.ShowDialog()

            Assert.Single(selected)
        End Using
    End Sub

    <Fact>
    Public Sub OneClickOnEditOpensTheEditorOnceAndOnLoadLoadsTheTagOnce()
        [Global].gPlayUpdater = New PlayUpdater()
        Dim editors As New HashSet(Of frmTag)
        Dim loaded As New List(Of TagsClass.Tag)
        Using form As New frmTags, editorDriver As New Timer With {.Interval = 100}, clicker As New Timer With {.Interval = 100}
            ' Only HomeClubCode is set; the game is what the form sorts tags by and what the load
            ' link works with.
            form.mTagsGame = New Game With {.GameKey = 58001, .HomeClubCode = "RVH"}
            form.Tags = New List(Of TagsClass.Tag) From {New TagsClass.Tag With {.ID = 1, .Name = "RVH #22 T.Marsh - Knee"}}
            AddHandler form.TagSelected, Sub(t) loaded.Add(t)
            ' Stands for the user: each editor that opens is cancelled.
            AddHandler editorDriver.Tick, Sub()
                                              For Each editor In Application.OpenForms.OfType(Of frmTag).Where(Function(f) f.Visible).ToList()
                                                  editors.Add(editor)
                                                  editor.DialogResult = DialogResult.Cancel
                                              Next
                                          End Sub
            AddHandler clicker.Tick, Sub()
                                         clicker.Stop()
                                         ' The edit click opens the editor modally; editorDriver
                                         ' cancels it during that modal loop, and only then does
                                         ' the load click run.
                                         form.lvTags.Items(0).Selected = True
                                         ClickLink(form.llEdit)
                                         ClickLink(form.llLoad)
                                         If form.Visible Then form.Close()
                                     End Sub
            editorDriver.Start()
            clicker.Start()

            form.ShowDialog()

            Assert.Single(editors)
            Assert.Single(loaded)
        End Using
        ' Stops the updater installed at the start so its work does not outlive the test.
        [Global].gPlayUpdater.StopUpdater()
    End Sub
End Class
