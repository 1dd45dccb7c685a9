Imports System.Linq
Imports CalmeTia

Public Class ConnectionImportAndVideoPathDialogTests

    Private Const SqlLogin As String = "Persist Security Info=False;User ID=ServerAdmin;Password=p;Initial Catalog=videoanalysis;Server=127.0.0.1,14330;Connect Timeout=10;Packet Size=4096"

    ''' <summary>
    ''' A saved connection whose user name holds the word Server loads that name into the user
    ''' field and the host into the server field.
    ''' </summary>
    <Fact>
    Public Sub ConnectionWithServerInTheUserNameLoadsEachField()
        CType(GetFriend(CalmeTiaGlobal, "gSqlConnsAppConfig"), Collections.Hashtable)("GamevideoUser") = SqlLogin
        Using form As New frmConfigDBConnections
            form.Show()
            Assert.Equal("ServerAdmin", GetFriend(form, "txtUName").Text)
            Assert.Equal("127.0.0.1,14330", GetFriend(form, "txtDBServer").Text)
        End Using
    End Sub

    ''' <summary>
    ''' Close, then Yes to saving an edit that leaves the server blank: the save is refused and the
    ''' dialog stays open with the edit still unsaved.
    ''' </summary>
    <Fact>
    Public Sub RefusedSaveOnCloseKeepsTheDialogOpen()
        CType(GetFriend(CalmeTiaGlobal, "gSqlConnsAppConfig"), Collections.Hashtable)("GamevideoUser") = SqlLogin
        Using form As New frmConfigDBConnections
            form.Show()
            GetFriend(form, "txtDBServer").Text = ""
            Dim shown As List(Of String) = MessageBoxesShownBy(Sub() GetFriend(form, "btnClose").PerformClick(), "Yes")
            Assert.Equal({"Save Changes?", CStr(GetFriend(CalmeTiaGlobal, "gAppName"))}, shown)
            Assert.False(form.IsDisposed)
            Assert.True(GetFriend(form, "mConnectionDirty"))
        End Using
    End Sub

    ''' <summary>
    ''' A DVD imported to separate files whose second numbered output already exists is refused,
    ''' and that file keeps its content.
    ''' </summary>
    <Fact>
    Public Sub SeparateImportLeavesAnExistingNumberedFile()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "CalmeTia.Tools.Tests", "ImportDVD")
        If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        Dim dvd As String = IO.Path.Combine(folder, "dvd", "video_ts"), target As String = IO.Path.Combine(folder, "target")
        IO.Directory.CreateDirectory(dvd)
        IO.Directory.CreateDirectory(target)
        IO.File.WriteAllText(IO.Path.Combine(dvd, "vts_01_1.vob"), "first")
        IO.File.WriteAllText(IO.Path.Combine(dvd, "vts_01_2.vob"), "second")
        IO.File.WriteAllText(IO.Path.Combine(target, "Game_2.mpg"), "kept")

        Using form As New frmImportDVD
            form.Show()
            Dim drives As ComboBox = GetFriend(form, "cboDrives")
            drives.SelectedIndex = drives.Items.Add(New TextValuePair(IO.Path.Combine(folder, "dvd"), "DVD"))
            GetFriend(form, "txtPath").Text = target
            GetFriend(form, "txtDestFilename").Text = "Game"
            GetFriend(form, "chkLeaveVOB").Checked = True
            Assert.Single(MessageBoxesShownBy(Sub() GetFriend(form, "btnImport").PerformClick(), "OK"))
        End Using

        Assert.Equal("kept", IO.File.ReadAllText(IO.Path.Combine(target, "Game_2.mpg")))
    End Sub

    ''' <summary>
    ''' Editing the path of an unchecked row and then Cancel leaves the video paths as they were.
    ''' </summary>
    <Fact>
    Public Sub CancelAfterEditingAnUncheckedPathKeepsThePaths()
        Dim videos As String = IO.Path.Combine(IO.Path.GetTempPath(), "CalmeTia.Tools.Tests")
        IO.Directory.CreateDirectory(videos)
        Dim basePaths As Collections.ArrayList = GetFriend(CalmeTiaGlobal, "gArrVideoBasePath")
        basePaths.Clear()
        basePaths.Add(Activator.CreateInstance(CalmeTiaGlobal.Assembly.GetType("CalmeTia.Global+VideoPath", True), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {videos, [Enum].ToObject(CalmeTiaGlobal.Assembly.GetType("CalmeTia.Global+VideoPathState", True), 2)}, Nothing))

        Using form As New frmVideoPathManager
            form.Show()
            Dim rows As Telerik.WinControls.UI.RadListView = GetFriend(form, "lstVideoPaths")
            rows.SelectedIndex = 0
            MessageBoxesShownBy(Sub() CallFriend(form, "llEditVideoPath_LinkClicked", form, Nothing), "OK",
                      Sub(dialog)
                          If TypeOf dialog IsNot frmVideoPath Then Return
                          GetFriend(dialog, "txtPath").Text = IO.Path.GetTempPath()
                          GetFriend(dialog, "btnOK").PerformClick()
                      End Sub)
            GetFriend(form, "btnCancel").PerformClick()
        End Using

        Assert.Equal(videos, CStr(GetFriend(Assert.Single(basePaths.Cast(Of Object)), "Path")))
    End Sub

End Class
