Public Class TimeCodeTests

    ''' <summary>
    ''' A time code in the documented form hours:minutes:seconds:frames gives its whole seconds.
    ''' </summary>
    <Fact>
    Public Sub SecondsFromAFourPartTimeCode()
        Assert.Equal(3723, CInt(CallFriend(CalmeTiaGlobal, "GetSecondsFromSMPTE", "01:02:03:04")))
    End Sub

End Class
