Imports System.ComponentModel
Imports CalmeTia.CalmeTiaAnywhere
Imports System.Windows.Forms

''' <summary>
''' A lightweight class that handles the simulation of a prowerful query
''' running in the background
''' </summary>
Public Class SearchWorker

    ' the thread the class will manage
    Friend WithEvents oWorkerThread As BackgroundWorker

    ' *******
    ' Field storing erorr information
    ' if the thread's method causes an exception
    ' *******
    Friend mError As Exception = Nothing

    ' *******
    ' This boolean will store the completion state
    ' of the method we'll run in the thread.
    ' *******
    Friend mDone As Boolean
    ''' <summary>
    ''' Set together with mDone by CancelQuery, so a wait loop can tell a cancel from a finished
    ''' search.
    ''' </summary>
    Friend mCanceled As Boolean

    ' *******
    ' Storage for the received PlaySearchResults
    ' *******
    Friend mPlaySearchResult As List(Of PlaySearchResult) = Nothing

    ' *******
    ' Starts the thread by calling the Worker event handler.
    ' *******
    Friend Sub RunSearch(ByVal oParams() As Object)

        ' prepare a new BackgroundWorker object
        oWorkerThread = New BackgroundWorker

        ' allow the BGW2 to be canceled
        oWorkerThread.WorkerSupportsCancellation = True

        ' Start the asynchronous execution of the BGW2.
        mCanceled = False
        oWorkerThread.RunWorkerAsync(oParams)

    End Sub

    ' *******
    ' The work to be done in the thread
    ' *******
    Public Overridable Sub oWorkerThread_DoWork(ByVal sender As Object,
           ByVal e As System.ComponentModel.DoWorkEventArgs) _
           Handles oWorkerThread.DoWork

    End Sub

    ' *******
    ' Method that captures the events when BGW2 completes its work
    ' *******
    Public Overridable Sub oWorkerThread_RunWorkerCompleted(ByVal sender As Object,
           ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
           Handles oWorkerThread.RunWorkerCompleted

        ' if no error is present
        ' and the operation was not canceled...
        If e.Error IsNot Nothing Then mError = e.Error
        If e.Error Is Nothing And Not e.Cancelled And Not mCanceled Then

            ' store the passed back result
            mPlaySearchResult = DirectCast(e.Result, List(Of PlaySearchResult))
            ' A search that returns Nothing still yields an empty list. After an error or a
            ' cancel, mPlaySearchResult keeps whatever it held before, and mDone is still set
            ' below.
            If mPlaySearchResult Is Nothing Then
                mPlaySearchResult = New List(Of PlaySearchResult)  ' this clears the listview
            End If

        End If

        ' set the flag to tell your app that your method is done.
        mDone = True

    End Sub

    ' *******
    ' Method to cancel the thread
    ' that can take access as an event...
    ' *******
    Private Sub CancelQuery()
        ' toggle the cancel flag
        Me.mCanceled = True
        If oWorkerThread IsNot Nothing Then oWorkerThread.CancelAsync()
        ' cause the while loop to exit
        Me.mDone = True
    End Sub

    ' *******
    ' Method to cancel the thread
    ' that can take access as an event...
    ' *******
    Friend Sub CancelQuery(ByVal sender As Object, ByVal e As EventArgs)
        ' This overload matches EventHandler, so it can be wired to a Click or similar event.
        CancelQuery()
    End Sub

    ' *******
    ' Method to cancel the thread
    ' that can take access as an event...
    ' *******
    Friend Sub CancelQuery(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        ' This overload matches FormClosedEventHandler, so closing a form can stop the wait.
        CancelQuery()
    End Sub

End Class
