''' <summary>
''' String helpers in the form of the Visual Basic string functions.
''' </summary>
Module StringExtensions

    ''' <summary>
    ''' The first length characters of value, or all of it when it is shorter.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function Left(value As String, length As Integer) As String
        Return Strings.Left(value, length)
    End Function

    ''' <summary>
    ''' The last length characters of value, or all of it when it is shorter.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function Right(value As String, length As Integer) As String
        Return Strings.Right(value, length)
    End Function

    ''' <summary>
    ''' A week as its two-digit folder name: 5 gives "05".
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ToWeekKeyString(week As Integer) As String
        Return week.ToString("00")
    End Function

    <System.Runtime.CompilerServices.Extension()>
    Public Function ToWeekKeyString(week As String) As String
        Return If(IsNumeric(week), CInt(week).ToString("00"), week)
    End Function

    ''' <summary>
    ''' A camera id zero-padded to digits places: 4 with 4 digits gives "0004".
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ToCameraIdString(cameraId As Integer, digits As Integer) As String
        Return cameraId.ToString(New String("0"c, digits))
    End Function

    ''' <summary>
    ''' The texts between pairs of double quotes, in order. An unmatched quote is ignored.
    ''' Example: run "left tackle" "gap" gives {"left tackle", "gap"}.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ParseQuotedStrings(value As String) As List(Of String)
        Dim result As New List(Of String)
        For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(value, """([^""]*)""")
            result.Add(m.Groups(1).Value)
        Next
        Return result
    End Function

End Module
