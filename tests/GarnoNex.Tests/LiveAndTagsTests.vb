Imports System.IO
Imports System.Reflection
Imports GarnoNex
Imports Xunit

Public Class LiveAndTagsTests

    ''' <summary>
    ''' Looks up a non-public instance method by name only, so an overloaded name would throw
    ''' AmbiguousMatchException; a Sub returns Nothing.
    ''' </summary>
    Private Shared Function CallPrivate(target As Object, name As String, ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ''' <summary>
    ''' Sets a non-public instance field, for wiring the form to objects that only the test creates.
    ''' </summary>
    Private Shared Sub SetPrivate(target As Object, name As String, value As Object)
        target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(target, value)
    End Sub

    <Fact>
    Public Sub LiveCaptureKeepsItsFileAndReaddsTheEntryWithItsFrameRate()
        ' Every run gets its own folder, which the Finally block removes along with its contents.
        Dim folder = Path.Combine(Path.GetTempPath(), "GarnoNexLive_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim capture As String = Nothing
        Try
            File.WriteAllText(Path.Combine(folder, "Channels.xml"), "<Channels><Channel Position=""2"" CallLetters=""KRVH"" Network=""Riverton Sports"" /></Channels>")
            Dim channels As New ChannelsClass(Path.Combine(folder, "Channels.xml"))
            ' The catalogue starts empty, so the single recording asserted below can only come
            ' from StartCapture.
            Dim catalogue As New RecordingsClass(Path.Combine(folder, "Recordings.xml"))
            Using form As New Main
                SetPrivate(form, "mChannels", channels)
                SetPrivate(form, "mRecordings", catalogue)
                ' Starts capturing the only channel with Nothing as the second argument; it is
                ' expected to add exactly one recording to the catalogue.
                CallPrivate(form, "StartCapture", channels.Channels(0), Nothing)
                Dim rec = catalogue.Recordings.Cast(Of RecordingsClass.Recording).Single()
                ' The game is attached to the live recording after capture starts; the saved entry
                ' read back later shows it still carries key 58001.
                rec.Game = New Game With {.GameKey = 58001}
                capture = rec.CaptureFilePath

                ' mTimerCapture plays the capture once it holds more than 3,000,000 bytes.
                Dim deadline = Now.AddSeconds(30)
                ' DoEvents lets the form's timers run while polling; the 30-second deadline stops
                ' a hung capture from blocking the run, and the assertion below then reports it.
                Do While form.CalroMex.CurrentMedia <> rec.CaptureFilePath AndAlso Now < deadline
                    Application.DoEvents()
                    Threading.Thread.Sleep(50)
                Loop
                ' Stopping is expected to write the entry back to the catalogue file, which the
                ' fresh RecordingsClass below reads.
                CallPrivate(form, "StopCapture", False)

                Assert.Equal(rec.CaptureFilePath, form.CalroMex.CurrentMedia)
                Assert.True(File.Exists(rec.CaptureFilePath))
                ' A separate instance reads only the XML file, so frame rate and game key must
                ' have been saved rather than held in memory.
                Dim saved = New RecordingsClass(catalogue.XMLPath).Recordings.Cast(Of RecordingsClass.Recording).Single()
                Assert.Equal(29.97, saved.FrameRate)
                Assert.Equal(58001, saved.Game.GameKey)
            End Using
        Finally
            ' Without MONO_IOMAP the capture path's backslashes stay in one file name beside the folder.
            If capture IsNot Nothing Then File.Delete(capture)
            ' The recursive delete removes the folder even when capture files remain inside it.
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub EditingATagUpdatesEveryList()
        ' The tag editor needs gLorleNia set before it is shown.
        util.gLorleNia = New AxLorleNia.AxLorleNiaAx
        [Global].gPlayUpdater = New PlayUpdater()
        Using form As New frmTags, editorDriver As New Timer With {.Interval = 100}
            form.mTagsGame = New Game With {.GameKey = 58001, .HomeClubCode = "RVH"}
            ' Both tags start with the home club RVH, so both start in the home list.
            form.Tags = New List(Of TagsClass.Tag) From {New TagsClass.Tag With {.ID = 1, .Name = "RVH #22 T.Marsh - Knee"},
                                                        New TagsClass.Tag With {.ID = 2, .Name = "RVH #84 K.Dale - Knee"}}
            form.Show()
            ' Stands for the user: the editor's OK takes the new name from its parsed label.
            AddHandler editorDriver.Tick, Sub()
                                              Dim editor = Application.OpenForms.OfType(Of frmTag).FirstOrDefault()
                                              If editor Is Nothing OrElse Not editor.Visible Then Return
                                              ' The editor is driven from the timer because
                                              ' EditTag blocks while its editor is open.
                                              editor.lblAutoPop.Text = "LKB #07 - Knee"
                                              editor.DialogResult = DialogResult.OK
                                          End Sub
            editorDriver.Start()
            ' EditTag works on the selected row, so the second tag must be selected first.
            form.lvTags.Items(1).Selected = True

            form.EditTag(form.lvTags)

            ' Gives the item texts of a list in display order.
            Dim names = Function(lv As ListView) lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
            Assert.Equal({"RVH #22 T.Marsh - Knee", "LKB #07 - Knee"}, names(form.lvTags))
            Assert.Equal({"RVH #22 T.Marsh - Knee"}, names(form.lvHomeTags))
            ' LKB is not the game's HomeClubCode, so the renamed tag is expected to leave
            ' lvHomeTags and appear only in lvVisitorTags.
            Assert.Equal({"LKB #07 - Knee"}, names(form.lvVisitorTags))
        End Using
        [Global].gPlayUpdater.StopUpdater()
    End Sub
    <Fact>
    Public Sub DeletingATagRemovesThatTagWhenAnotherHasItsID()
        util.gLorleNia = New AxLorleNia.AxLorleNiaAx
        [Global].gPlayUpdater = New PlayUpdater()
        ' A tag made after a delete takes the tag count plus one, the ID of the last tag.
        Using form As New frmTags, confirm As New Timer With {.Interval = 100}
            ' Both tags share ID 2, so deleting the selected one must not remove the other tag
            ' that has the same ID.
            form.Tags = New List(Of TagsClass.Tag) From {New TagsClass.Tag With {.ID = 2, .Name = "RVH #22 T.Marsh - Knee", .TimeOfDay = 68400},
                                                        New TagsClass.Tag With {.ID = 2, .Name = "LKB #07 M.Tate - Knee", .TimeOfDay = 68525}}
            form.Show()
            ' Stands for the user: the delete question is answered Yes.
            AddHandler confirm.Tick, Sub()
                                         ' Message boxes are found by type name; the Yes button is
                                         ' matched with its mnemonic ampersand stripped.
                                         For Each box In Application.OpenForms.OfType(Of Form).Where(Function(f) f.GetType().Name.Contains("MessageBox")).ToList()
                                             box.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Yes").PerformClick()
                                         Next
                                     End Sub
            confirm.Start()
            form.lvTags.Items(1).Selected = True

            ' The key handler is invoked directly with the Delete key, and the confirm timer
            ' answers its question while it waits.
            CallPrivate(form, "lvTags_KeyDown", form.lvTags, New KeyEventArgs(Keys.Delete))

            ' Only the selected second tag may go; the first, with the same ID, must remain.
            Assert.Equal({"RVH #22 T.Marsh - Knee"}, form.Tags.Select(Function(t) t.Name))
        End Using
        [Global].gPlayUpdater.StopUpdater()
    End Sub
End Class
