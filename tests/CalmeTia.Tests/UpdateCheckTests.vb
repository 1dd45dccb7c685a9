Imports System.Reflection

Public Class UpdateCheckTests

    Private Const Hidden As BindingFlags = BindingFlags.Static Or BindingFlags.Instance Or BindingFlags.NonPublic

    ''' <summary>
    ''' The version file names a newer version whose parts, run together, are more digits than an
    ''' Integer holds (2025.10.20.100): the update check still offers it.
    ''' </summary>
    <Fact>
    Public Sub NewerVersionWithManyDigitsIsOffered()
        Dim globals As Type = GetType(CalmeTia.frmMain).Assembly.GetType("CalmeTia.Global", True)
        Dim versionFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "CalmeTia.Tests", "version.xml")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(versionFile))
        IO.File.WriteAllText(versionFile, "<?xml version=""1.0"" encoding=""utf-8""?><version value=""2025.10.20.100"" />")
        Dim url As FieldInfo = globals.GetField("gSoftwareUpdatesVersionURL", Hidden)
        Dim enabled As FieldInfo = globals.GetField("gAutoUpdateEnabled", Hidden)
        Dim oldUrl As Object = url.GetValue(Nothing), oldEnabled As Object = enabled.GetValue(Nothing)
        url.SetValue(Nothing, New Uri(versionFile).AbsoluteUri)
        enabled.SetValue(Nothing, True)

        Dim shown As New List(Of String)
        Try
            Using main As New CalmeTia.frmMain(), answer As New Timer With {.Interval = 100}
                ' Closing the box answers it with other than Yes, so no browser starts and the process goes on.
                AddHandler answer.Tick, Sub()
                                            For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name.Contains("MessageBox")).ToList()
                                                shown.Add(box.Text)
                                                box.Close()
                                            Next
                                        End Sub
                answer.Start()
                GetType(CalmeTia.frmMain).GetMethod("checkForUpdates", Hidden).Invoke(main, Nothing)
            End Using
        Finally
            ' Windows that other tests start check for updates too.
            url.SetValue(Nothing, oldUrl)
            enabled.SetValue(Nothing, oldEnabled)
        End Try

        Assert.Equal({"Software Update Available"}, shown)
    End Sub

End Class
