Imports System.Reflection

Public Class MainWindowHandlerTests

    Private Shared Function Invoke(main As CalmeTia.frmMain, name As String, ParamArray args As Object()) As Object
        Return GetType(CalmeTia.frmMain).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(main, args)
    End Function

    ''' <summary>A file without an extension dragged over the main window is not taken as a video.</summary>
    <Fact>
    Public Sub FileWithoutExtensionIsNotAcceptedAsDrop()
        Dim main = MainWindowTests.StartMainWindow("drop")
        Dim data As New DataObject(DataFormats.FileDrop, New String() {"/tmp/notes"})
        Dim e As New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        Invoke(main, "frmMain_DragEnter", main, e)
        Assert.Equal(DragDropEffects.None, e.Effect)
        main.Dispose()
    End Sub

    ''' <summary>The download list changing on the UI thread, with downloads left, shows the cloud download status.</summary>
    <Fact>
    Public Sub DownloadListChangedOnUiThreadShowsStatus()
        Dim main = MainWindowTests.StartMainWindow("downloadstatus")
        Dim status As Control = main.Controls.Find("ctrlCloudDownloadStatus", True).Single()
        Assert.False(status.Visible)
        Invoke(main, "CloudDownloadServiceAPI_ItemDownloadListChanged", Nothing, New CloudDownloadService.CloudDownloadEventArgs(Nothing, 2))
        Assert.True(status.Visible)
        main.Dispose()
    End Sub

    ''' <summary>A recorder callback of 4 bytes after one of 8 puts 4 more bytes in the audio fifo, not 8.</summary>
    <Fact>
    Public Sub ShorterRecorderCallbackWritesOnlyItsBytes()
        Dim main = MainWindowTests.StartMainWindow("recorderaudio")
        Dim fifo = CType(GetType(CalmeTia.frmMain).GetField("audioFifo", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main), IO.Stream)
        Dim data As IntPtr = Runtime.InteropServices.Marshal.AllocHGlobal(8)
        Try
            Invoke(main, "DataArrived", data, 8)
            Invoke(main, "DataArrived", data, 4)
        Finally
            Runtime.InteropServices.Marshal.FreeHGlobal(data)
        End Try
        Assert.Equal(12L, fifo.Length)
        main.Dispose()
    End Sub

End Class
