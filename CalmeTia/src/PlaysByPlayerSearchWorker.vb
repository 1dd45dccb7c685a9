' Runs the plays-by-player search as a background worker's DoWork handler and returns the API
' result through e.Result.
Imports System.ComponentModel
Friend Class PlaysByPlayerSearchWorker
    Inherits SearchWorker

    Public Overrides Sub oWorkerThread_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            ' Positions differ from index order: entries 8 and 7 swap, and entries 23, 22 and 21
            ' are passed in reverse.
            e.Result = CalmeTiaAnywhere.API.GetPlaysByPlayer(e.Argument(0), e.Argument(1), e.Argument(2), e.Argument(3), e.Argument(4), e.Argument(5), e.Argument(6), e.Argument(8), e.Argument(7), e.Argument(9), e.Argument(10), e.Argument(11), e.Argument(12), e.Argument(13), e.Argument(14), e.Argument(15), e.Argument(16), e.Argument(17), e.Argument(18), e.Argument(19), e.Argument(20), e.Argument(23), e.Argument(22), e.Argument(21))
        Catch ex As Exception
            mError = ex
        End Try
    End Sub

End Class
