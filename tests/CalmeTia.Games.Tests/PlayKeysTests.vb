Imports System.Reflection
Imports System.Windows.Forms
Imports CalmeTia
Imports Xunit

Public Class PlayKeysTests

    ''' <summary>
    ''' Down in the focused play list, delivered as the message loop delivers a key, under a form that previews keys
    ''' and moves to the next play on Down, as frmMain does.
    ''' </summary>
    <Fact>
    Public Sub OneDownPressMovesOnePlay()
        Dim plays As New List(Of Play)
        For Each playId In {36, 51, 75, 99}
            plays.Add(New Play With {.League = "NFL", .Gamekey = 58001, .PlayId = playId, .VideoClips = New VideoClips()})
        Next
        Using host As New Form With {.KeyPreview = True}
            Dim selector As New UserControls.PlaySelectorControl()
            selector.Init(New SynchronizedCollection(Of CloudDownloadService.S3Request), Nothing, Nothing, New Models.Notifier())
            host.Controls.Add(selector)
            AddHandler host.KeyDown, Sub(sender, e) If e.KeyCode = Keys.Down Then selector.NextItem()
            host.Show()
            selector.LoadPlayList(plays, False)
            selector.ucPlayList.GotoPlay(0)

            Dim list As Control = selector.ucPlayList.Controls.Find("rlvwPlayList", True).Single().Controls.OfType(Of ListView).Single()
            list.Focus()
            Dim msg = Message.Create(list.Handle, &H100, New IntPtr(Keys.Down), IntPtr.Zero)
            If list.PreProcessControlMessage(msg) <> PreProcessControlState.MessageProcessed Then
                GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(list, {msg})
            End If
            Assert.Same(plays(1), selector._currentPlay)
        End Using
    End Sub

End Class
