Imports System.IO
Imports System.Reflection
Imports AxCalroMex
Imports CalmeTia
Imports JalnoTra
Imports Xunit

' The overlay test needs the SQL Server stand-in: bash stubs/SqlServerStandIn/start.sh
Public Class TrimVideoTests

    ' The form's handlers are private; each is run as its control would run it.
    Private Shared Sub Raise(form As frmTrimVideo, method As String, ParamArray args As Object())
        ' Invoke throws if args do not match the handler's parameters in count, and GetMethod
        ' returns Nothing for a wrong name, so each call passes what the control's event would.
        GetType(frmTrimVideo).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, args)
    End Sub

    ' A trim dialog whose player holds a media file from markIn to markOut, with one clip over it.
    Private Shared Function TrimForm(markIn As Integer, markOut As Integer) As frmTrimVideo
        Dim form As New frmTrimVideo()
        ' GetTempFileName creates an empty file, which gives the form a real path to hand to the
        ' player.
        form.mFilePath = Path.GetTempFileName()
        form.mInitMarkIn = markIn
        form.mInitMarkOut = markOut
        form.CalroMex.SetCurrentMedia(form.mFilePath, markIn, markOut)
        ' The Tag 0 matches the clip's index in arrClips, as second.mPicBox.Tag = 1 in the split
        ' test shows for the next clip.
        Dim picBox As New PictureBox With {.Tag = 0, .Image = New Bitmap(1, 1)}
        form.panelClips.Controls.Add(picBox)
        form.arrClips.Add(New frmTrimVideo.Clip(markIn, markOut, picBox))
        Return form
    End Function

    <Fact>
    Public Sub LeaderAndTrailerAddTenSecondsButStayWithinTheMedia()
        Dim form = TrimForm(400, 17800)
        Dim clip As frmTrimVideo.Clip = form.arrClips(0)

        Raise(form, "btnAddLeader_Click", form, EventArgs.Empty)
        ' From 400 the leader moves mark-in to 100, which is 300 frames back, and mInitMarkIn
        ' follows. A second press would reach -200 and is held at 0.
        Assert.Equal(100, clip.mMarkIn)
        Assert.Equal(100, form.mInitMarkIn)
        Raise(form, "btnAddLeader_Click", form, EventArgs.Empty)
        Assert.Equal(0, clip.mMarkIn)

        ' The stand-in's media is 18000 frames long.
        Raise(form, "btnAddTrailer_Click", form, EventArgs.Empty)
        ' 17800 plus 300 is 18100, which is held at the media's end of 18000. The trackbar widens
        ' to that end while its mark-in stays at 0.
        Assert.Equal(18000, clip.mMarkOut)
        Assert.Equal(18000, form.oVideoTrimTrackBar.TrackBar1.Maximum)
        Assert.Equal(0, form.oVideoTrimTrackBar.mMarkIn)
    End Sub

    <Fact>
    Public Sub SplitClipTakesTheRestAndTheFirstClipEndsBeforeIt()
        Dim form = TrimForm(300, 900)
        form.CalroMex.Position = 750
        ' With the player at 750 in a clip from 300 to 900, the new clip is expected to run from
        ' 750 to 900.
        Raise(form, "btnAddClip_Click", form, EventArgs.Empty)

        Raise(form, "ClickFrame", CType(form.arrClips(0), frmTrimVideo.Clip).mPicBox, EventArgs.Empty)
        ' Trackbar values count from mInitMarkIn, so 449 plus 300 gives a mark-out of 749, one
        ' frame before the second clip starts.
        form.oVideoTrimTrackBar.TrackBar1.Value = 449
        Raise(form, "btnSetMarkOut_Click", form, EventArgs.Empty)

        Dim first As frmTrimVideo.Clip = form.arrClips(0), second As frmTrimVideo.Clip = form.arrClips(1)
        Assert.Equal({300, 749, 750, 900}, {first.mMarkIn, first.mMarkOut, second.mMarkIn, second.mMarkOut})
        Assert.Equal(1, second.mPicBox.Tag)
    End Sub

    <Fact>
    Public Sub TrimmedClipAndItsTelestrationAreSavedAndReadBack()
        ' A unique user name per run keeps this test's playlists apart from those of earlier runs
        ' in the same database.
        Dim manager As New MediaPlayListManager With {.ConnectionString = "Data Source=127.0.0.1,14330;User ID=sa;Password=StandIn1"}
        Dim user As New UserGroup With {.Name = "trim" & Guid.NewGuid().ToString("N"), .IsActive = True}
        user.Save()
        manager.Load(user.Name)
        Dim week As New MediaPlayList With {.Name = "Week", .Description = ""}
        manager.Root.MediaItems.Add(week)
        Dim clip As New JalnoTra.VideoClip With {.Name = "Kickoff", .Description = "", .RelativePath = "games/1.mxf", .MarkIn = 100, .MarkOut = 700, .FrameRate = 29.97}
        week.MediaItems.Add(clip)

        Dim form = TrimForm(100, 700)
        form.mVideoClip = clip
        Raise(form, "ClickFrame", CType(form.arrClips(0), frmTrimVideo.Clip).mPicBox, EventArgs.Empty)
        ' As in the split test, the value counts from mInitMarkIn, so 100 plus 100 sets the clip's
        ' mark-in to 200, which the reopened clip must show.
        form.oVideoTrimTrackBar.TrackBar1.Value = 100
        Raise(form, "btnSetMarkIn_Click", form, EventArgs.Empty)

        form.mTelestration.Color = Color.Red
        form.CalroMex.Position = 120
        ' The left button goes down at (100,100), moves to (300,100) and is released on a 1280 by
        ' 720 surface at frame 120. This gives the stroke that the last assertion reads.
        Raise(form, "CalroMex_MouseButtonDown", form, New _ICalroMexAxEvents_MouseButtonDownEvent(Global.CalroMex.MouseKeys.LEFT_BUTTON, 100, 100, 1280, 720))
        Raise(form, "CalroMex_MouseMoveEvent", form, New _ICalroMexAxEvents_MouseMoveEvent(Global.CalroMex.MouseKeys.LEFT_BUTTON, 300, 100, 1280, 720))
        Raise(form, "CalroMex_MouseButtonUp", form, New _ICalroMexAxEvents_MouseButtonUpEvent(Global.CalroMex.MouseKeys.LEFT_BUTTON, 300, 100, 1280, 720))
        form.txtDurationTelestration.Text = "45"
        Raise(form, "btnSaveTelestration_Click", form, EventArgs.Empty)
        form.txtDurationTelestration.Text = "90"
        ' The update is expected to change the saved telestration's duration to 90 rather than add
        ' a second one, which Assert.Single below relies on.
        Raise(form, "btnUpdateTelestration_Click", form, EventArgs.Empty)
        Raise(form, "btnOK_Click", form, EventArgs.Empty)

        Dim reader As New MediaPlayListManager()
        ' A separate manager reads the playlists back, so the check sees what was saved rather
        ' than the objects built above.
        reader.Load(user.Name)
        reader.Root.MediaItems.Refresh()
        Dim readWeek As MediaPlayList = reader.Root.MediaItems("Week")
        readWeek.MediaItems.Refresh()
        Dim reopened = TrimForm(100, 700)
        reopened.mVideoClip = readWeek.MediaItems("Kickoff")
        Assert.Equal(200, reopened.mVideoClip.MarkIn)
        Raise(reopened, "LoadTelestrationsFromDB")

        Dim read As frmTrimVideo.Telestration = Assert.Single(reopened.arrTelestrations.Cast(Of frmTrimVideo.Telestration))
        Assert.Equal({120, 90}, {read.mFrame, read.mDuration})
        ' The pixel at (200,100) lies midway along the stroke from x 100 to x 300, so it must
        ' carry the red that was set before drawing.
        Assert.Equal(Color.Red.ToArgb(), read.mTelestration.CurrentImage.GetPixel(200, 100).ToArgb())
    End Sub
End Class
