''' <summary>
''' Shared state that Form1 (the older main window) and ppMessageFilter read and Global.vb does not
''' hold, with the league connections that Form1's searches open.
''' </summary>
Module Form1Globals

    ''' <summary>Form1 sets itself here on load; ppMessageFilter resets its idle timer through it.</summary>
    Friend gMainForm As Form1
    ''' <summary>App.Config's SQLExpressInstanceName, "SQLExpress" when absent.</summary>
    Friend gSQLExpressInstanceName As String
    ''' <summary>The last v2 game XML read for a play's media sources, kept for the next play of that game.</summary>
    Friend gLoadedXMLv2 As Xml.XmlDocument

    ''' <summary>
    ''' Points gOSqlConn (or, for the worker threads, gOsqlConnWorkerThread) at the league's database:
    ''' the App.Config connection whose ID is the league name. The connection is left closed; callers
    ''' open and close it around each use.
    ''' </summary>
    Friend Sub connectToDB(ByVal sLeague As String, Optional ByVal bWorkerThread As Boolean = False)
        If Not gSqlConnsAppConfig.ContainsKey(sLeague) Then Throw New ApplicationException("Connection to '" & sLeague & "' database not found.")
        If bWorkerThread Then
            gOsqlConnWorkerThread = New SqlClient.SqlConnection(CStr(gSqlConnsAppConfig(sLeague)))
            gSqlConnLeagueWorkerThread = sLeague
        Else
            gOSqlConn = New SqlClient.SqlConnection(CStr(gSqlConnsAppConfig(sLeague)))
            gSqlConnLeague = sLeague
        End If
    End Sub

End Module
