' Fills in game details on Play objects by querying PlayCollection in batches of gamekeys and play
' ids, then copying the returned fields onto the matching plays. One entry point walks the
' list-view rows in arrPlayItems and reports each row by index; the other takes a list of plays
' and reports each play. Both share bWorking as a busy flag, waiting in Application.DoEvents until
' an earlier run clears it. Both record failures in mError and finish by raising
' FinishedGettingGSISData from their Finally block, even on early Return. GetPlayGSISData does the
' same copy for a single play and is the only method that honours bAbort.
Imports CalmeTia.BusinessEntities

Namespace Models
    Public Class GSISData

#Region "Plays GSIS Data"
        Friend Event FinishedGetPlayGSISData(lvwPlayIndex As Integer, olvwItem As ListViewItem)
        Friend Event UpdateProgressNotAPlay(lvwPlayIndex As Integer)
        Friend Event ErrorGetPlayGSISData()

        ''' <summary>
        ''' Each row's Tag must hold a Play, and the caller fills this collection before the
        ''' parameterless GetGSISDataForPlays runs. The events raised by that method report
        ''' positions in this collection.
        ''' </summary>
        Friend arrPlayItems As SynchronizedCollection(Of ListViewItem)
        ''' <summary>
        ''' True while a run is in progress. A second call spins on DoEvents until the first run's
        ''' Finally block clears it, so runs started from the UI thread do not overlap.
        ''' </summary>
        Friend bWorking As Boolean
        ''' <summary>
        ''' Only GetPlayGSISData reads this flag, returning False at once when it is set. The batch
        ''' methods reset it to False when a batch reports an error.
        ''' </summary>
        Friend bAbort As Boolean
        ''' <summary>
        ''' When True, PlayDescription is also copied from the query result; otherwise each play
        ''' keeps its own description.
        ''' </summary>
        Friend bGetPlayDescription As Boolean = False
        ''' <summary>
        ''' Set to True when a batch query reports an error or a run ends in an exception. These
        ''' methods never set it back to False.
        ''' </summary>
        Friend mError As Boolean = False
        Friend Event FinishedGettingGSISData()

        Friend Sub GetGSISDataForPlays()
            Try
                While bWorking
                    Application.DoEvents()
                End While

                bWorking = True
                Dim bFetched As Boolean
                Dim sGamekeys As String = ""
                Dim sPlayIds As String = ""
                Dim bError As Boolean
                Dim arrPlays As New ArrayList
                If arrPlayItems.Count > 0 Then
                    Dim oFirstPlay As Play = Nothing
                    Dim index As Integer = 0
                    ' Each pass gathers one batch starting at index and then reports the same
                    ' rows. A batch ends after the row whose absolute position is a nonzero
                    ' multiple of 150, so the first batch covers positions 0 to 150 (151 rows) and
                    ' later batches 150 rows each, for example 151 to 300.
                    While index < arrPlayItems.Count
                        For i As Integer = index To arrPlayItems.Count - 1
                            Dim olvwitemtemp As ListViewItem = arrPlayItems(i)
                            ' Rows whose Play has Gamekey 0 are left out of the query. The
                            ' position check still applies to them, so a batch ends at 150 even
                            ' when that row is skipped, keeping this loop and the reporting loop
                            ' in step.
                            If CType(olvwitemtemp.Tag, Play).Gamekey = 0 Then
                                If i <> 0 And i Mod 150 = 0 Then
                                    Exit For
                                Else
                                    Continue For
                                End If
                            End If
                            ' The first included play supplies the league for the whole batch.
                            If oFirstPlay Is Nothing Then
                                oFirstPlay = olvwitemtemp.Tag
                            End If
                            sGamekeys = sGamekeys + CType(olvwitemtemp.Tag, Play).Gamekey.ToString & ","
                            sPlayIds = sPlayIds & CType(olvwitemtemp.Tag, Play).PlayId.ToString & ","
                            arrPlays.Add(CType(olvwitemtemp.Tag, Play))
                            If i <> 0 And i Mod 150 = 0 Then
                                Exit For
                            End If
                        Next
                        ' A batch made only of Gamekey 0 rows sends no query, and its reporting
                        ' loop raises no events either.
                        If arrPlays.Count > 0 Then
                            ' Left removes the trailing comma: gamekeys 12, 12 and 15 become
                            ' "12,12,15".
                            sGamekeys = Microsoft.VisualBasic.Left(sGamekeys, sGamekeys.Length - 1)
                            sPlayIds = Microsoft.VisualBasic.Left(sPlayIds, sPlayIds.Length - 1)
                            bFetched = GetPlayGSISDataMultiplegames(arrPlays, oFirstPlay.League, sGamekeys, sPlayIds, _
                                                                    bError, bGetPlayDescription)
                        End If
                        ' On a query error the run stops, and the remaining rows get no event.
                        ' Finally still clears bWorking and raises FinishedGettingGSISData.
                        If bError Then
                            bAbort = False
                            bWorking = False
                            mError = True
                            Return
                        End If
                        Dim i2 As Integer
                        For i2 = index To arrPlayItems.Count - 1
                            Dim olvwitem As ListViewItem = arrPlayItems(i2)
                            If CType(olvwitem.Tag, Play).Gamekey = 0 Then
                                If i2 <> 0 And i2 Mod 150 = 0 Then
                                    Exit For
                                Else
                                    Continue For
                                End If
                            End If
                            ' bFetched covers the whole batch: every reported row gets
                            ' FinishedGetPlayGSISData when the query returned any rows at all,
                            ' even if that row's own play was not among them.
                            If bFetched Then
                                RaiseEvent FinishedGetPlayGSISData(arrPlayItems.IndexOf(olvwitem), olvwitem)
                            Else
                                RaiseEvent UpdateProgressNotAPlay(arrPlayItems.IndexOf(olvwitem))
                            End If

                            If i2 <> 0 And i2 Mod 150 = 0 Then
                                Exit For
                            End If
                        Next
                        ' The next batch starts after the position where reporting stopped. When
                        ' the loop runs to the end, i2 equals Count, so index passes Count and the
                        ' While ends.
                        index = i2 + 1
                        sGamekeys = ""
                        sPlayIds = ""
                        arrPlays.Clear()
                        oFirstPlay = Nothing
                    End While
                End If
            Catch ex As Exception
                ' An exception only sets mError; handlers of FinishedGettingGSISData can read it
                ' afterwards.
                mError = True
            Finally
                bWorking = False
                RaiseEvent FinishedGettingGSISData()
            End Try
        End Sub

        Friend Event PlayGSISDataFound As EventHandler(Of Play)
        Friend Event PlayGSISDataNotFound As EventHandler(Of Play)

        ''' <summary>
        ''' List form of the same batching. Here no play is skipped for Gamekey 0, and results are
        ''' reported per Play object through PlayGSISDataFound or PlayGSISDataNotFound.
        ''' </summary>
        Friend Sub GetGSISDataForPlays(plays As List(Of Play))
            Try
                While bWorking
                    Application.DoEvents()
                End While

                bWorking = True
                Dim bFetched As Boolean
                Dim sGamekeys As String = ""
                Dim sPlayIds As String = ""
                Dim bError As Boolean
                Dim arrPlays As New ArrayList
                Dim sLeague As String = ""
                If plays.Count > 0 Then
                    Dim index As Integer = 0

                    For Each oPlay As Play In plays

                        ' index counts plays in the current batch, not the list position. A batch
                        ' is sent when a 151st play arrives, so 320 plays go out as 150, 150 and
                        ' 20.
                        If index > 0 AndAlso index Mod 150 = 0 Then
                            sGamekeys = Microsoft.VisualBasic.Left(sGamekeys, sGamekeys.Length - 1)
                            sPlayIds = Microsoft.VisualBasic.Left(sPlayIds, sPlayIds.Length - 1)
                            ' The league comes from the play that opens this batch. The next
                            ' batch's league is kept in sLeague for the final batch.
                            bFetched = GetPlayGSISDataMultiplegames(arrPlays, CType(arrPlays(0), Play).League, sGamekeys, sPlayIds, _
                                                                    bError, bGetPlayDescription)
                            sLeague = oPlay.League
                            If bError Then
                                bAbort = False
                                bWorking = False
                                mError = True
                                Return
                            End If
                            ' Found or not-found is decided once per batch: every play in it gets
                            ' the same event, depending on whether the query returned any row.
                            For Each p As Play In arrPlays
                                If bFetched Then
                                    RaiseEvent PlayGSISDataFound(Me, p)
                                Else
                                    RaiseEvent PlayGSISDataNotFound(Me, p)
                                End If
                            Next
                            index = 0
                            sGamekeys = ""
                            sPlayIds = ""
                            arrPlays.Clear()
                        End If
                        sGamekeys += oPlay.Gamekey.ToString & ","
                        sPlayIds += oPlay.PlayId.ToString & ","
                        arrPlays.Add(oPlay)
                        index += 1
                    Next

                    If index > 0 Then
                        sGamekeys = Microsoft.VisualBasic.Left(sGamekeys, sGamekeys.Length - 1)
                        sPlayIds = Microsoft.VisualBasic.Left(sPlayIds, sPlayIds.Length - 1)
                        ' sLeague is still empty only when no full batch was sent. In that case
                        ' the League of the last play with a non-empty League is used, since the
                        ' loop does not stop at the first one.
                        If sLeague = "" Then
                            For Each oPlay As Play In plays
                                If oPlay.League <> "" Then
                                    sLeague = oPlay.League
                                End If
                            Next
                        End If
                        bFetched = GetPlayGSISDataMultiplegames(arrPlays, sLeague, sGamekeys, sPlayIds, _
                                                               bError, bGetPlayDescription)
                        If bError Then
                            bAbort = False
                            bWorking = False
                            mError = True
                            Return
                        End If
                        For Each p As Play In arrPlays
                            If bFetched Then
                                RaiseEvent PlayGSISDataFound(Me, p)
                            Else
                                RaiseEvent PlayGSISDataNotFound(Me, p)
                            End If
                        Next
                    End If

                    sGamekeys = ""
                    sPlayIds = ""
                    arrPlays.Clear()
                End If
            Catch ex As Exception
                mError = True
            Finally
                bWorking = False
                RaiseEvent FinishedGettingGSISData()
            End Try
        End Sub

        ''' <summary>
        ''' Queries all plays of a batch in one call and copies game and situation fields onto the
        ''' matching objects in arrPlays, changing them in place. Returns True when the query
        ''' returned any row, and False when it returned none or threw. Only a throw sets bError.
        ''' </summary>
        Friend Function GetPlayGSISDataMultiplegames(ByRef arrPlays As ArrayList, sLeague As String, ByRef sGames As String, ByRef sPlays As String, ByRef bError As Boolean, bGetPlayDescription As Boolean) As Boolean
            Dim col As PlayCollection
            Try
                col = PlayCollection.GetPlaysMultipleGames(sLeague, sGames, sPlays)
            Catch ex As Exception
                bError = True
                Return False
            End Try
            Dim index As Integer = 0
            If col.Count > 0 Then
                Dim tempPlay As Play
                ' Holds the arrPlays position of the last play a result row was matched to; it
                ' starts at -1, before the first position.
                Dim previousitemIndex As Integer = -1

                For Each Play As Play In col
                    tempPlay = Nothing
                    Try


                        ' Matching expects result rows in the same order as arrPlays. A row goes
                        ' to the first play with the same gamekey and play id that lies after the
                        ' previous match, so repeated pairs fill successive duplicates. If no such
                        ' play lies beyond that position, tempPlay is left at the last matching
                        ' play found earlier.
                        For Each p As Play In arrPlays
                            If p.Gamekey = Play.Gamekey And p.PlayId = Play.PlayId Then
                                tempPlay = p
                                If (arrPlays.IndexOf(tempPlay) > previousitemIndex) Then
                                    previousitemIndex = arrPlays.IndexOf(tempPlay)
                                    Exit For
                                Else
                                    Continue For
                                End If
                            End If
                        Next
                    Catch ex As Exception

                    End Try

                    ' Result rows that match no play in the batch are skipped.
                    If tempPlay Is Nothing Then Continue For
                    tempPlay.Season = Play.Season
                    tempPlay.SeasonType = Play.SeasonType
                    tempPlay.Week = Play.Week
                    tempPlay.ClockTime = Play.ClockTime
                    tempPlay.Quarter = Play.Quarter
                    tempPlay.PrePlayByPlay = Play.PrePlayByPlay
                    tempPlay.Down = Play.Down
                    tempPlay.PossessionTeam = Play.PossessionTeam
                    tempPlay.YardLine = Play.YardLine
                    tempPlay.YardsToGo = Play.YardsToGo
                    tempPlay.HomeclubCode = Play.HomeclubCode
                    tempPlay.VisitClubCode = Play.VisitClubCode
                    tempPlay.HomeClubName = Play.HomeClubName
                    tempPlay.VisitClubName = Play.VisitClubName
                    If bGetPlayDescription Then
                        tempPlay.PlayDescription = Play.PlayDescription
                    End If
                    ' The time and date fields are copied in their own Try, so a failure there
                    ' keeps the fields already set and moves on to the next row.
                    Try
                        tempPlay.TimeOfDay = Play.TimeOfDay
                        tempPlay.GameStartTime = Play.GameStartTime
                        tempPlay.GameStartTimeET = Play.GameStartTimeET
                        tempPlay.GameDate = Play.GameDate
                    Catch ex As Exception
                    End Try

                    index += 1
                Next
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Single-play form of the same copy. It queries by league, gamekey and play id and copies
        ''' fields from the first returned row onto oPlay. It returns False when bAbort is set or
        ''' nothing is found.
        ''' </summary>
        Friend Function GetPlayGSISData(ByRef oPlay As Play, ByRef bError As Boolean, bGetPlayDescription As Boolean) As Boolean
            If bAbort Then
                Return False
            End If

            ' This call sits outside the Try, so an exception from GetPlays reaches the caller
            ' instead of setting bError.
            Dim col As PlayCollection = PlayCollection.GetPlays(oPlay.League, oPlay.Gamekey, oPlay.PlayId)
            Try
                If col.Count > 0 Then
                    Dim foundPlay As Play = col.First
                    oPlay.Season = foundPlay.Season
                    oPlay.SeasonType = foundPlay.SeasonType
                    oPlay.Week = foundPlay.Week
                    oPlay.ClockTime = foundPlay.ClockTime
                    oPlay.Quarter = foundPlay.Quarter
                    oPlay.PrePlayByPlay = foundPlay.PrePlayByPlay
                    oPlay.Down = foundPlay.Down
                    oPlay.PossessionTeam = foundPlay.PossessionTeam
                    oPlay.YardLine = foundPlay.YardLine
                    oPlay.YardsToGo = foundPlay.YardsToGo
                    oPlay.HomeclubCode = foundPlay.HomeclubCode
                    oPlay.VisitClubCode = foundPlay.VisitClubCode
                    oPlay.HomeClubName = foundPlay.HomeClubName
                    oPlay.VisitClubName = foundPlay.VisitClubName
                    If bGetPlayDescription Then
                        oPlay.PlayDescription = foundPlay.PlayDescription
                    End If
                    Try
                        oPlay.TimeOfDay = foundPlay.TimeOfDay
                        oPlay.GameStartTime = foundPlay.GameStartTime
                        oPlay.GameStartTimeET = foundPlay.GameStartTimeET
                        oPlay.GameDate = foundPlay.GameDate
                    Catch ex As Exception
                    End Try

                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
                ' After the handler the function returns its default value, False.
                bError = True
                RaiseEvent ErrorGetPlayGSISData()
            End Try
        End Function

        ''' <summary>
        ''' Size is passed to the parameter only when isVarChar is True; otherwise the parameter is
        ''' built from name and type alone. The parameter is then appended to the command.
        ''' </summary>
        Private Sub AddParameter(ByRef oCommand As SqlClient.SqlCommand, isVarChar As Boolean, Name As String, Type As SqlDbType, Size As Integer, Value As Object)
            Dim oParameter As SqlClient.SqlParameter
            If isVarChar Then
                oParameter = New SqlClient.SqlParameter(Name, Type, Size)
            Else
                oParameter = New SqlClient.SqlParameter(Name, Type)
            End If
            oParameter.Value = Value
            oCommand.Parameters.Add(oParameter)
        End Sub

#End Region

    End Class
End Namespace
