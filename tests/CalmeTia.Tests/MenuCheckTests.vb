Imports System.Reflection
Imports Microsoft.Win32

' frmMain is a window of the one UI thread, and the tests set the process-wide XDG_CONFIG_HOME: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class MenuCheckTests

    ''' <summary>
    ''' Video → Auto Play clicked by a user who starts with it on: the item turns off and User.config
    ''' keeps AutoPlay False; Collaboration Mode offers no Regain Control outside a session.
    ''' </summary>
    <Fact>
    Public Sub AutoPlayClickedOffIsSavedOffAndRegainControlIsNotOffered()
        For Each stub In {({"CalroMex.CalroMexAx", "{5C1F7B52-6C0E-4E8B-9C55-2F4C6D1E0A01}", "CalroMexStandIn.dll"}),
                          ({"LorleNia.LorleNiaAx", "{5C1F7B52-6C0E-4E8B-9C55-2F4C6D1E0A02}", "LorleNiaStandIn.dll"})}
            Registry.SetValue("HKEY_CLASSES_ROOT\" & stub(0) & "\CLSID", "", stub(1))
            Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Classes\CLSID\" & stub(1) & "\InprocServer32", "",
                              IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, stub(2)))
        Next
        ' A config folder of this test's own, without the start-up warnings, the HTTP listener on a free port.
        Dim configHome As String = IO.Path.Combine(IO.Path.GetTempPath(), "CalmeTia.Tests", "menucheck")
        If IO.Directory.Exists(configHome) Then IO.Directory.Delete(configHome, True)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", configHome)
        Dim freePort As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        freePort.Start()
        Dim port As Integer = CType(freePort.LocalEndpoint, Net.IPEndPoint).Port
        freePort.Stop()
        Dim userConfig As String = IO.Path.Combine(IO.Path.GetDirectoryName(Application.UserAppDataPath), "User.config")
        IO.File.WriteAllText(userConfig,
            "<configuration><appsettings><ShowWarningsOnStartup value=""False"" />" &
            "<Preferences><Messaging><HTTPListenerPort value=""" & port & """ /></Messaging></Preferences></appsettings></configuration>")

        Dim main As New CalmeTia.frmMain()
        GetType(CalmeTia.frmMain).GetField("SplashScreen", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(main, New CalmeTia.SplashScreen1())
        main.Show()
        Dim until As Date = Date.Now.AddSeconds(5)
        While Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Dim item = Function(name As String) CType(GetType(CalmeTia.frmMain).GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main), Telerik.WinControls.RadItem)

        Dim autoPlay = CType(item("rmnuAutoPlay"), Telerik.WinControls.UI.RadMenuItem)
        Assert.True(autoPlay.IsChecked)
        autoPlay.PerformClick()
        Assert.False(autoPlay.IsChecked)
        Assert.Contains("<AutoPlay value=""False"" />", IO.File.ReadAllText(userConfig))
        Assert.NotEqual(Telerik.WinControls.ElementVisibility.Visible, item("rmnuRegainControl").Visibility)
        main.Dispose()
    End Sub

End Class
