Imports System.Runtime.CompilerServices
Imports System.Text
Imports TimeSpan = System.TimeSpan
Imports TimeZone = System.TimeZone

Module SqlCommandExtensions
    ''' <summary>
    ''' Size is passed to the parameter only when isVarChar is True; otherwise Size is ignored.
    ''' Value is assigned as given, and the parameter is appended to the command's collection.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Sub AddParameter(oCommand As SqlClient.SqlCommand, isVarChar As Boolean, Name As String, Type As SqlDbType, Size As Integer, Value As Object)

        Dim par As SqlClient.SqlParameter
        If isVarChar Then
            par = New SqlClient.SqlParameter(Name, Type, Size)
        Else
            par = New SqlClient.SqlParameter(Name, Type)
        End If
        par.Value = Value
        oCommand.Parameters.Add(par)


    End Sub
End Module

<Extension()>
Friend Module ExtensionMethods        
    <System.Runtime.CompilerServices.Extension>
    Public Function ToDisplayString(timecode As CalroMex.SmpteTimecode) As String
        ' An hours value of 255 makes the method return the literal placeholder pattern instead of
        ' digits.
        If timecode.hours = 255 Then
            Return "hh:mm:ss;ff"
        Else
            ' Each field is formatted with at least two digits, so 1h 2m 3s 4f becomes
            ' "01:02:03;04". That is exactly 11 characters, matching the initial capacity.
            Dim builder As New StringBuilder(timecode.hours.ToString("00"), 11)
            builder.Append(":"c).Append(timecode.minutes.ToString("00")).Append(":"c).Append(timecode.seconds.ToString("00")).Append(";"c).Append(timecode.frames.ToString("00"))
            Return builder.ToString()
        End If
    End Function
End Module

Module MediaPlayListExtensions
    <System.Runtime.CompilerServices.Extension>
    Function GetLeague(mediaManager As JalnoTra.MediaPlayListManager, LeagueName As String) As JalnoTra.League
        Dim league As JalnoTra.League
        ' Linear scan that returns the first league whose name equals LeagueName under VB's =
        ' string comparison. It returns Nothing when the list is empty or nothing matches.
        For i As Integer = 0 To mediaManager.Leagues.Count - 1
            league = mediaManager.Leagues.Item(i)
            If league.LeagueName = LeagueName Then
                Return league
            End If
        Next
        Return Nothing
    End Function
End Module
