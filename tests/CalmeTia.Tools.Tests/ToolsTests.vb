Imports System.Net
Imports CalmeTia

' The tests share module Global and User.config, so they run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class PreferencesTests

    ''' <summary>
    ''' OK in Preferences writes the changed choices under Preferences/... in User.config, at the
    ''' paths frmMain reads them back from at start, also when it makes the file; a second OK
    ''' updates them in place.
    ''' </summary>
    <Fact>
    Public Sub PreferencesAreSavedToUserConfig()
        Dim actions As Collections.ArrayList = GetFriend(CalmeTiaGlobal, "gActions")
        If actions.Count = 0 Then
            actions.Add(New CalmeTia.Action("FF", "VideoPlay", 2))
            actions.Add(New CalmeTia.Action("Reverse", "VideoPlay", -2))
        End If
        SetFriend(CalmeTiaGlobal, "gHTTPListenerPort", 8345)
        SetFriend(CalmeTiaGlobal, "gSpeedJumpingSeconds", 5)
        IO.File.Delete(UserConfigPath)

        For Each tagging In {2, 0}
            Dim form As New frmPreferences
            form.Show()
            GetFriend(form, If(tagging = 2, "radAllVideoClips", "radCurVideoClip")).Checked = True
            GetFriend(form, "chkIncludeChunks").Checked = (tagging = 0)
            Assert.Empty(MessageBoxesShownBy(Sub() GetFriend(form, "btnOK").PerformClick()))
            Assert.Equal(DialogResult.OK, form.DialogResult)
            form.Dispose()

            Dim config As Xml.XmlDocument = UserConfig()
            Dim playTagging As Xml.XmlNodeList = config.SelectNodes("/configuration/appsettings/Preferences/Playlists/PlayTagging")
            Assert.Equal(1, playTagging.Count)
            Assert.Equal(CStr(tagging), playTagging(0).Attributes("value").Value)
            Assert.Equal(CStr(tagging = 0), config.SelectSingleNode("/configuration/appsettings/Preferences/Playlists/IncludeChunks").Attributes("value").Value)
            Assert.Equal(tagging, CInt(GetFriend(CalmeTiaGlobal, "gPreferencesPlaylistsPlayTagging")))
        Next
    End Sub

End Class

Public Class ConnectionTests

    ''' <summary>
    ''' frmConfigDBConnections stores a connection string encrypted with gSYRITRAEncryption, and
    ''' AddConnStr decrypts it into gSqlConnsAppConfig under its ID, replacing an earlier one.
    ''' </summary>
    <Fact>
    Public Sub ConnectionStringRoundTripsThroughTheEncryption()
        Dim encryption As SYRITRA.PritaRex = GetFriend(CalmeTiaGlobal, "gSYRITRAEncryption")
        Dim connections As Collections.Hashtable = GetFriend(CalmeTiaGlobal, "gSqlConnsAppConfig")
        For Each connStr In {"Persist Security Info=False;User ID=official;Password=p;Initial Catalog=official;Server=127.0.0.1,14330;Connect Timeout=10;Packet Size=4096",
                             "Persist Security Info=False;Integrated Security=True;Initial Catalog=official;Data Source=127.0.0.1,14330;Connect Timeout=10;Packet Size=4096"}
            Dim encrypted As String = encryption.Encrypt(connStr)
            Assert.DoesNotContain("official", encrypted)
            CallFriend(CalmeTiaGlobal, "AddConnStr", "OfficialDB", encrypted)
            Assert.Equal(connStr, connections("OfficialDB"))
        Next
    End Sub

End Class

Public Class TaggingShortcutTests

    ''' <summary>
    ''' In the shortcut picker a key toggles the tagging shortcut of that letter, in either case,
    ''' into or out of the selection; Escape empties the selection.
    ''' </summary>
    <Fact>
    Public Sub KeysToggleTheirShortcuts()
        Dim shortcuts As TaggingShortcuts = GetFriend(CalmeTiaGlobal, "gTaggingShortcuts")
        shortcuts.Items.Clear()
        shortcuts.Items.Add(New TaggingShortcut("a", "Kickoff", 11))
        shortcuts.Items.Add(New TaggingShortcut("B", "Punt", 12))
        Dim form As New frmPressShortcut
        form.Show()
        Dim selected As TaggingShortcuts = GetFriend(form, "mSelectedShortcuts")
        Dim press = Sub(key As Char) CallFriend(form, "frmPressShortcut_KeyPress", form, New KeyPressEventArgs(key))

        press("b"c)
        press("A"c)
        Assert.Equal({"Punt", "Kickoff"}, selected.Items.ConvertAll(Function(s) s.Name).ToArray())
        press("b"c)
        Assert.Equal(11, Assert.Single(selected.Items).MediaItemID)
        press(ChrW(Keys.Escape))
        Assert.Empty(selected.Items)
        form.Dispose()
    End Sub

    ''' <summary>
    ''' OK in Tagging Shortcuts writes each listed key with its name and playlist id to
    ''' TaggingShortcuts in User.config, where frmMain reads them at start, and to gTaggingShortcuts.
    ''' </summary>
    <Fact>
    Public Sub ShortcutsAreSavedToUserConfig()
        Dim shortcuts As TaggingShortcuts = GetFriend(CalmeTiaGlobal, "gTaggingShortcuts")
        shortcuts.Items.Clear()
        Dim form As New frmTaggingShortcuts
        form.Show()
        CType(GetFriend(form, "lvwShortcuts"), ListView).Items.Add(New ListViewItem({"k", "Kickoff", "Special Teams"}) With {.Tag = 21})
        Assert.Empty(MessageBoxesShownBy(Sub() GetFriend(form, "btnOK").PerformClick()))

        Dim saved As Xml.XmlNode = UserConfig().SelectSingleNode("/configuration/appsettings/TaggingShortcuts/TaggingShortcut")
        Assert.Equal({"k", "Kickoff", "21"}, {saved.Attributes("Shortcut").Value, saved.Attributes("Name").Value, saved.Attributes("MediaItemID").Value})
        Assert.Equal(21, Assert.Single(shortcuts.Items).MediaItemID)
    End Sub

End Class

Public Class PresentationTests

    ''' <summary>
    ''' An attendee on 127.0.0.2 registers with a presenter on 127.0.0.1 (each takes its address
    ''' from the CollaborationIPAddress setting) while the presenter plays, gets the presenter's clip,
    ''' found under its own video path by the relative path in its own case, then follows its play
    ''' rate and position.
    ''' </summary>
    <Fact>
    Public Sub AttendeeFollowsThePresenter()
        Dim videos As String = IO.Path.Combine(IO.Path.GetTempPath(), "CalmeTia.Tools.Tests")
        IO.Directory.CreateDirectory(IO.Path.Combine(videos, "Game"))
        Dim clip As String = IO.Path.Combine(videos, "Game", "Play1.mp4")
        IO.File.WriteAllText(clip, "")
        Dim basePaths As Collections.ArrayList = GetFriend(CalmeTiaGlobal, "gArrVideoBasePath")
        basePaths.Clear()
        basePaths.Add(Activator.CreateInstance(CalmeTiaGlobal.Assembly.GetType("CalmeTia.Global+VideoPath", True), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {videos, [Enum].ToObject(CalmeTiaGlobal.Assembly.GetType("CalmeTia.Global+VideoPathState", True), 0)}, Nothing))

        Dim presenterPlayer As New AxCalroMex.AxCalroMexAx, attendeePlayer As New AxCalroMex.AxCalroMexAx
        Dim presenter As PresentationMode = NewPresentationMode(presenterPlayer, "127.0.0.1")
        Dim attendee As PresentationMode = NewPresentationMode(attendeePlayer, "127.0.0.2")
        SetFriend(attendee, "mTelestration", New SYRITRA.Telestration.Telestration)
        Dim videoClip As New VideoClip
        SetFriend(videoClip, "RelativePath", "Game/Play1.mp4")
        SetFriend(videoClip, "FullPath", clip)
        SetFriend(videoClip, "MarkIn", 30)
        SetFriend(videoClip, "MarkOut", 330)
        CallFriend(presenter, "SetCurrentMedia", videoClip)
        presenterPlayer.Position = 100
        CallFriend(presenter, "Play", 1.0)
        Try
            Assert.Empty(MessageBoxesShownBy(Sub()
                                                 SetFriend(presenter, "IsPresenter", True)
                                                 CallFriend(attendee, "EnterAttendeeMode", IPAddress.Loopback)
                                             End Sub))
            Assert.True(WaitFor(Function() CType(GetFriend(presenter, "PresentationAttendees"), Collections.ArrayList).Count = 1))
            Assert.True(GetFriend(attendee, "IsAttendee"))
            Assert.True(WaitFor(Function() attendeePlayer.CurrentMedia = clip))

            CallFriend(presenter, "Play", 2.0)

            Assert.True(WaitFor(Function() attendeePlayer.PlayRate = 2.0))
            Assert.Equal(clip, attendeePlayer.CurrentMedia)
            Assert.Equal(330, attendeePlayer.Duration)
            Assert.True(attendeePlayer.Position >= 100)
        Finally
            SetFriend(presenter, "IsPresenter", False)
            WaitFor(Function() Not GetFriend(attendee, "IsAttendee"))
            CallFriend(GetFriend(attendee, "oUDPSocket"), "CloseAllPorts")
        End Try
    End Sub

    ''' <summary>
    ''' A message that its handler fails on leaves the port listening for the next one.
    ''' </summary>
    <Fact>
    Public Sub ThePortListensOnAfterAHandlerFails()
        Dim socket As New UDPSocket
        Dim received As New Concurrent.ConcurrentQueue(Of String)
        AddHandler socket.MessageReceived, Sub(message, port, address)
                                               received.Enqueue(message)
                                               If message = "first" Then Throw New InvalidOperationException(message)
                                           End Sub
        socket.ReadPort(47113)
        Try
            socket.SendMessage("first", 47113, IPAddress.Loopback)
            Assert.True(WaitFor(Function() received.Count = 1))
            socket.SendMessage("second", 47113, IPAddress.Loopback)
            Assert.True(WaitFor(Function() received.Count = 2))
        Finally
            socket.CloseAllPorts()
        End Try
    End Sub

    Private Function NewPresentationMode(player As AxCalroMex.AxCalroMexAx, address As String) As PresentationMode
        CallFriend(CalmeTiaGlobal, "InsertConfigValue", "CollaborationIPAddress", address, "User.config", "")
        Return Activator.CreateInstance(GetType(PresentationMode), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {player}, Nothing)
    End Function

End Class
