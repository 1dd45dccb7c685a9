Imports System.Reflection

Public Class SettingsTests

    Private Const Hidden As BindingFlags = BindingFlags.Static Or BindingFlags.Instance Or BindingFlags.NonPublic

    ''' <summary>A config folder of the test's own, as Application.UserAppDataPath finds it; returns the User.config path.</summary>
    Private Shared Function FreshConfig(name As String) As String
        Dim configHome As String = IO.Path.Combine(IO.Path.GetTempPath(), "CalmeTia.Tests", name)
        If IO.Directory.Exists(configHome) Then IO.Directory.Delete(configHome, True)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", configHome)
        Return IO.Path.Combine(IO.Path.GetDirectoryName(Application.UserAppDataPath), "User.config")
    End Function

    ''' <summary>
    ''' A window's bounds as SaveFormPosition writes them to User.config on closing, read back by ParseConfig
    ''' as the next start does, are where the window opens again (SetFormPosition in its Load).
    ''' </summary>
    <Fact>
    Public Sub SavedWindowPositionComesBackAfterRestart()
        Dim userConfig As String = FreshConfig("positions")
        Dim positions As Type = GetType(CalmeTia.Models.FormPositions)
        Using closing As New Form With {.Name = "frmSettingsTest", .Bounds = New Drawing.Rectangle(123, 45, 456, 345)}
            positions.GetMethod("SaveFormPosition", Hidden, Nothing, {GetType(Form)}, Nothing).Invoke(Nothing, {closing})
        End Using

        ' A restart: the cache is empty until the start-up reads User.config.
        CType(positions.GetField("positions", Hidden).GetValue(Nothing), IList).Clear()
        Dim doc As New Xml.XmlDocument()
        doc.Load(userConfig)
        positions.GetMethod("ParseConfig", Hidden).Invoke(Nothing, {doc.SelectSingleNode("/configuration/appsettings/FormPositions")})

        Using reopened As New Form With {.Name = "frmSettingsTest", .StartPosition = FormStartPosition.CenterScreen}
            AddHandler reopened.Load, Sub() positions.GetMethod("SetFormPosition", Hidden).Invoke(Nothing, {reopened})
            reopened.Show()
            Application.DoEvents()
            Assert.Equal(New Drawing.Rectangle(123, 45, 456, 345), reopened.Bounds)
        End Using
    End Sub

    ''' <summary>
    ''' Keys typed in the title-bar search box go into the search term: none runs its player shortcut
    ''' ('S' is slow motion).
    ''' </summary>
    <Fact>
    Public Sub KeysTypedInSearchBoxRunNoShortcut()
        Dim main = MainWindowTests.StartMainWindow("search")

        main.ActiveControl = main.Controls.Find("rtxtSearch", True)(0)
        GetType(CalmeTia.frmMain).GetMethod("HandleKeyDown", Hidden).Invoke(main, {New KeyEventArgs(Keys.S)})
        Dim selector As Control = main.Controls.Find("ucPlaySelector", True).Single()
        Assert.Equal(0.0, CDbl(selector.GetType().GetField("_currentPlayRate", Hidden).GetValue(selector)))
        ' Closing asks "Are you sure you want to exit?" and then ends the process (End): disposed instead.
        main.Dispose()
    End Sub

End Class
