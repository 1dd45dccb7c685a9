Imports System.Collections.Generic
Imports System.IO
Imports CalmeTia
Imports Xunit

Partial Public Class TrimVideoTests

    ' Runs action while a timer answers the dialogs it opens: a message box is closed and its
    ' caption kept, a jump dialog is filled in by answer.
    Private Shared Function DialogsShownBy(action As System.Action, Optional answer As System.Action(Of frmJumpToPosition) = Nothing) As List(Of String)
        ' A Windows Forms timer ticks on the UI thread, so its handler only runs while action
        ' pumps messages, as inside a modal dialog or message box. Every 100 ms it then looks at
        ' all open forms.
        Dim shown As New List(Of String)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       ' The open forms are copied first because closing a box
                                       ' removes it from Application.OpenForms during the loop.
                                       For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If open.GetType().Name.Contains("MessageBox") Then
                                               shown.Add(open.Text)
                                               open.Close()
                                           ElseIf TypeOf open Is frmJumpToPosition AndAlso open.Visible AndAlso answer IsNot Nothing Then
                                               answer(DirectCast(open, frmJumpToPosition))
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return shown
    End Function

    <Fact>
    Public Sub TimecodeAtTheStartJumpsToFrameZero()
        Dim form = TrimForm(0, 900)
        form.CalroMex.Position = 600
        ' Timecode 0 should move the player from 600 to frame 0, with no message box on the way.
        Dim shown = DialogsShownBy(Sub() Raise(form, "JumpToPosition"),
                                   Sub(dialog)
                                       dialog.txtTimecode.Text = "0"
                                       dialog.btnJumpTimecode.PerformClick()
                                   End Sub)
        Assert.Empty(shown)
        Assert.Equal(0, form.CalroMex.Position)
    End Sub

    <Fact>
    Public Sub PtsBeyondTheIntegerRangeIsRejected()
        Dim dialog As New frmJumpToPosition
        dialog.Show()
        ' 3000000000 is above Int32.MaxValue (2147483647), so exactly one message box is expected
        ' and mJumpPTS keeps -1.
        dialog.lblPTS.Text = "3000000000"
        Assert.Single(DialogsShownBy(Sub() dialog.btnJumpPTS.PerformClick()))
        Assert.Equal(-1, dialog.mJumpPTS)
        dialog.Dispose()
    End Sub

    <Fact>
    Public Sub AnotherGamesVideoIsNotTakenForTheClip()
        Dim root As String = Path.Combine(Path.GetTempPath(), "CalmeTia.TrimVideo.Tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(root, "games"))
        File.WriteAllText(Path.Combine(root, "games", "MTU4_VI26678526_BAL_GB_2.ts"), "")
        ' gArrVideoBasePath is shared module state. Clearing it leaves this fresh root as the only
        ' place searched, and the file placed there has a different name from mFileRelPath.
        gArrVideoBasePath.Clear()
        gArrVideoBasePath.Add(New [Global].VideoPath(root, [Global].VideoPathState.Connected))

        Dim form As New frmTrimVideo()
        form.mFileRelPath = "games/MTU4_VI16678516_BAL_GB_1.ts"
        form.mInitMarkIn = 0
        form.mInitMarkOut = 900
        DialogsShownBy(Sub() form.CalroMex_Initialized(form, EventArgs.Empty))
        Assert.Equal("", form.mFilePath)
    End Sub
End Class
