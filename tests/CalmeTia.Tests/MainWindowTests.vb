Imports System.Reflection
Imports Microsoft.Win32

Public Class MainWindowTests

    ''' <summary>
    ''' As SplashScreen1's timer starts it: a frmMain that knows its splash, shown, after its Load has run.
    ''' The player and remote-hub stand-ins are registered where GetDllVersions looks them up. The config
    ''' folder is the test's own (other test hosts share the default one), holding the User.config a user
    ''' would have after answering the start-up warnings (network speed, monitor refresh rate: they depend
    ''' on the machine) "don't show on startup", so that their modal box does not stop the test; the HTTP
    ''' listener is on a port free now, as tests run side by side. Settings, when given, go in beside them.
    ''' </summary>
    Friend Shared Function StartMainWindow(configName As String, Optional settings As String = "") As CalmeTia.frmMain
        For Each stub In {({"CalroMex.CalroMexAx", "{5C1F7B52-6C0E-4E8B-9C55-2F4C6D1E0A01}", "CalroMexStandIn.dll"}),
                          ({"LorleNia.LorleNiaAx", "{5C1F7B52-6C0E-4E8B-9C55-2F4C6D1E0A02}", "LorleNiaStandIn.dll"})}
            Registry.SetValue("HKEY_CLASSES_ROOT\" & stub(0) & "\CLSID", "", stub(1))
            Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Classes\CLSID\" & stub(1) & "\InprocServer32", "",
                              IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, stub(2)))
        Next
        Dim configHome As String = IO.Path.Combine(IO.Path.GetTempPath(), "CalmeTia.Tests", configName)
        If IO.Directory.Exists(configHome) Then IO.Directory.Delete(configHome, True)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", configHome)
        Dim freePort As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        freePort.Start()
        Dim port As Integer = CType(freePort.LocalEndpoint, Net.IPEndPoint).Port
        freePort.Stop()
        IO.File.WriteAllText(UserConfig(),
            "<configuration><appsettings><ShowWarningsOnStartup value=""False"" />" & settings &
            "<Preferences><Messaging><HTTPListenerPort value=""" & port & """ /></Messaging></Preferences></appsettings></configuration>")

        Dim main As New CalmeTia.frmMain()
        GetType(CalmeTia.frmMain).GetField("SplashScreen", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(main, New CalmeTia.SplashScreen1())
        main.Show()
        Dim until As Date = Date.Now.AddSeconds(5)
        While Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return main
    End Function

    ''' <summary>The User.config of the current config folder.</summary>
    Friend Shared Function UserConfig() As String
        Return IO.Path.Combine(IO.Path.GetDirectoryName(Application.UserAppDataPath), "User.config")
    End Function

    ''' <summary>
    ''' As SplashScreen1's timer does: a frmMain that knows its splash, shown; its Load runs the
    ''' start-up (defaults, player, presentation mode, leagues) and the window comes up with its
    ''' play selector, status bar and menus.
    ''' </summary>
    <Fact>
    Public Sub SplashScreenOpensMainWindowWithItsControls()
        Dim main = StartMainWindow("config")

        Assert.True(main.Visible)
        Dim selector As Control = main.Controls.Find("ucPlaySelector", True).Single()
        Assert.True(selector.Visible)
        Assert.NotEmpty(selector.Controls.Find("CalroMex", True))
        Assert.NotEmpty(main.Controls.Find("ucStatusBar", True))
        Dim fileMenu = CType(GetType(CalmeTia.frmMain).GetProperty("rmnuFile", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main), Telerik.WinControls.UI.RadContextMenu)
        Assert.Contains(fileMenu.Items, Function(item) item.Text = "Exit")
        ' Closing asks "Are you sure you want to exit?" and then ends the process (End): disposed instead.
        main.Dispose()
    End Sub

    ''' <summary>
    ''' A game loaded as Select Game loads it; Down in its focused play list, delivered as Mono's message loop
    ''' delivers a key (the control's pre-processing, then its window procedure), moves one play on.
    ''' </summary>
    <Fact>
    Public Sub OneDownPressMovesOnePlay()
        Dim main = StartMainWindow("keys")
        Dim gameFile As String = IO.Path.Combine(AppContext.BaseDirectory, "../../../../../CalmeTia/sample/Media/NFL/2026/Reg/15/Hawks vs Bears/G58001_20261213_v3.xml")
        GetType(CalmeTia.frmMain).GetMethod("LoadGameFile", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(main, {gameFile, CalmeTia.Models.GameHelpers.LoadGameFromFile(gameFile), "Home", False})
        Dim list As ListView = main.Controls.Find("rlvwPlayList", True).Single().Controls.OfType(Of ListView).Single()
        main.ActiveControl = list
        Dim msg = Message.Create(list.Handle, &H100, New IntPtr(Keys.Down), IntPtr.Zero)
        If list.PreProcessControlMessage(msg) <> PreProcessControlState.MessageProcessed Then
            GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(list, {msg})
        End If
        Assert.Equal({1}, list.SelectedIndices.Cast(Of Integer)())
        main.Dispose()
    End Sub

End Class
