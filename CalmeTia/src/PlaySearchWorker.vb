' Runs the play search as a background worker's DoWork handler and puts the API result in
' e.Result.
Imports System.ComponentModel

Friend Class PlaySearchWorker
    Inherits SearchWorker

    Public Overrides Sub oWorkerThread_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            ' Argument order matters: entries 7 and 6 swap places, and the seventh parameter gets
            ' an empty string.
            e.Result = CalmeTiaAnywhere.API.GetPlaySearch(e.Argument(0), e.Argument(1), e.Argument(2), e.Argument(3), e.Argument(4), e.Argument(5), "", e.Argument(7), e.Argument(6), e.Argument(8), e.Argument(9), e.Argument(10), e.Argument(11), e.Argument(12), e.Argument(13), e.Argument(14), e.Argument(15), e.Argument(16), e.Argument(17), e.Argument(18), e.Argument(19), e.Argument(20))
        Catch ex As Exception
            mError = ex
        End Try
    End Sub
End Class
