Imports System.Reflection

' frmMain is a window of the one UI thread, and the tests set the process-wide XDG_CONFIG_HOME: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class MenuCheckTests

    ''' <summary>
    ''' Video → Auto Play clicked by a user who starts with it on: the item turns off and User.config
    ''' keeps AutoPlay False; Collaboration Mode offers no Regain Control outside a session.
    ''' </summary>
    <Fact>
    Public Sub AutoPlayClickedOffIsSavedOffAndRegainControlIsNotOffered()
        Dim main = MainWindowTests.StartMainWindow("menucheck")
        Dim userConfig As String = MainWindowTests.UserConfig()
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
