Imports System.IO
Imports System.Reflection
Imports CalmeTia

' The search case needs the SQL Server and HTTP stand-ins: bash stubs/SqlServerStandIn/start.sh; bash stubs/HttpStandIn/start.sh
' Each command is handed over on the window's own thread, as a WM_COPYDATA message from another program is.
Public Class LoadPlaysMessageTests

    Private Const Hidden As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    ''' <summary>LoadPlaysMessageReceived with the command, while a timer closes the message boxes it shows.</summary>
    Private Shared Function Receive(main As CalmeTia.frmMain, xml As String) As String
        Using answer As New Timer With {.Interval = 100}
            AddHandler answer.Tick, Sub()
                                        For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name.Contains("MessageBox")).ToList()
                                            box.Close()
                                        Next
                                    End Sub
            answer.Start()
            Return CStr(GetType(CalmeTia.frmMain).GetMethod("LoadPlaysMessageReceived", Hidden).Invoke(main, {xml}))
        End Using
    End Function

    ''' <summary>A command without its value attribute: the sender gets error XML, and the window leaves the wait cursor.</summary>
    <Fact>
    Public Sub CommandWithoutItsValueIsAnsweredWithErrorXml()
        Using main As New CalmeTia.frmMain()
            Dim reply = Receive(main, "<ContentType />")
            Assert.Contains("<ImportResults>", reply)
            Assert.False(main.UseWaitCursor)
        End Using
    End Sub

    ''' <summary>A search command that finds plays leaves the window without the wait cursor.</summary>
    <Fact>
    Public Sub SearchCommandEndsWithoutTheWaitCursor()
        Dim main = MainWindowTests.StartMainWindow("searchcursor")
        gArrVideoBasePath.Add(New [Global].VideoPath(Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../../../CalmeTia/sample/Media")), [Global].VideoPathState.Connected))
        CalmeTiaAnywhere.API.ServiceURL = "http://127.0.0.1:8089/CalmeTiaAnywhere/api/"
        Assert.Equal("OK", Receive(main, "<ContentType value=""Search""><Season value=""2026"" /><SeasonType value=""REG"" /><Week value=""15"" />" &
                                         "<Down value=""2"" /><YardsToGo_From value=""4"" /><YardsToGo_To value=""6"" /></ContentType>"))
        Assert.NotEqual(Cursors.WaitCursor, main.Cursor)
        main.Dispose()
    End Sub

End Class
