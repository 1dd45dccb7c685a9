Imports System.Collections.Generic
Imports CalmeTia

Partial Public Class MessageXmlTests

    ''' <summary>A run over a list row that holds no play fails: the completion event sees mError set.</summary>
    <Fact>
    Public Sub GsisRunOverARowWithoutAPlayEndsWithTheErrorSet()
        Dim data As New Models.GSISData With {.arrPlayItems = New SynchronizedCollection(Of ListViewItem)}
        data.arrPlayItems.Add(New ListViewItem("no play"))
        Dim errorAtEnd As Boolean
        AddHandler data.FinishedGettingGSISData, Sub() errorAtEnd = data.mError
        data.GetGSISDataForPlays()
        Assert.True(errorAtEnd)
    End Sub

    ''' <summary>The same for a play list that holds an empty entry.</summary>
    <Fact>
    Public Sub GsisRunOverAnEmptyPlayEntryEndsWithTheErrorSet()
        Dim data As New Models.GSISData
        Dim errorAtEnd As Boolean
        AddHandler data.FinishedGettingGSISData, Sub() errorAtEnd = data.mError
        data.GetGSISDataForPlays(New List(Of Play) From {Nothing})
        Assert.True(errorAtEnd)
    End Sub

End Class
