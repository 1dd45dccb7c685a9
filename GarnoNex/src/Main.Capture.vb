Imports System.IO
Imports System.Runtime.InteropServices

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>Player zoom, 1 (none) to 5; clicks on the video step it.</summary>
    Private curZoomLevel As Integer = 1

    ''' <summary>The overlay shown now, and how long timerOverlay has shown it of its timeout.</summary>
    Private mOverlayID As OverlayID
    Private mOverlayText As String = ""
    Private mOverlayCounterMS As Integer
    Private mOverlayTimeoutMS As Integer

    ''' <summary>How long a D-pad button has been held; Timer1 repeats the move from 500 ms on.</summary>
    Private mDpadRepeatMS As Integer

    ''' <summary>The notice for a channel whose feed stopped: {0} is the position, {1} the last capture error.</summary>
    Private mChannelUnavailable As String = "Channel {0} is unavailable." & vbCrLf & "{1}"
    Private mChannelUnavailableError As String = ""

    Private mMediaPausedInternallyCount As Integer

    ''' <summary>When MonitorFeed last restarted the capture; it tries at most every 30 seconds.</summary>
    Private lastCaptureAttempt As Date = Date.MinValue

    ''' <summary>The capture device's recorder (InputSource CaptureDevice), run with GraphFilePath's graph.</summary>
    Private mHDVCapture As CaptureDevices.HDVCapture

    <DllImport("user32.dll")>
    Private Shared Function GetIconInfo(hIcon As IntPtr, ByRef pIconInfo As IconInfo) As Boolean
    End Function

    <DllImport("user32.dll")>
    Private Shared Function CreateIconIndirect(ByRef icon As IconInfo) As IntPtr
    End Function

    ''' <summary>
    ''' Records the channel (ch for IPTV, chTuner for the tuner) into a new recording of the
    ''' catalogue, DVR folder\yyyyMMdd\HHmmss_CALL.mpg, and remembers it as the last channel viewed.
    ''' A capture of this channel that is still running is taken over instead. mTimerCapture plays
    ''' the file once it has grown enough.
    ''' </summary>
    Private Sub StartCapture(ByVal ch As ChannelsClass.Channel, ByVal chTuner As ChannelsClassTuner.ChannelTuner)
        Dim position As String, callLetters As String, network As String
        Try
            Cursor = Cursors.WaitCursor
            If chTuner IsNot Nothing Then
                position = chTuner.Major & "." & chTuner.Minor
                callLetters = chTuner.Network
                network = chTuner.Network
                mChannelsTuner.LastChannelViewed = chTuner
            Else
                position = ch.Position
                callLetters = ch.CallLetters
                network = ch.Network
                mChannels.LastChannelViewed = ch
            End If

            If gConfiguration.InputSource.ToLower = InputSource.CaptureDevice.ToString.ToLower Then
                mSelveTec = Nothing
            ElseIf mSelveTec Is Nothing Then
                mSelveTec = CType(CreateObject("SelveTec.SelveTecAx"), SelveTec.SelveTecAx)
            End If
            If mSelveTec IsNot Nothing Then
                For Each ar As SelveTec.ActiveRecording In mSelveTec.ActiveRecordings
                    If ar.FileName.EndsWith("_" & callLetters & ".mpg") Then
                        HandleAlreadyRecording(ar)
                        Return
                    End If
                Next
            End If

            mRecordings.AddRecording(position, callLetters, Now.ToString, 29.97, 0, network)
            ' AddRecording appends, so the new recording is the last entry.
            For Each r As RecordingsClass.Recording In mRecordings.Recordings
                mCurrentRecording = r
            Next
            mCurrentRecording.DVR_Path = Directory.GetParent(mRecordings.XMLPath).ToString
            mLiveRecording = mCurrentRecording
            Directory.CreateDirectory(Path.GetDirectoryName(mCurrentRecording.CaptureFilePath))

            If mSelveTec Is Nothing Then
                mHDVCapture = New CaptureDevices.HDVCapture(gConfiguration.GraphFilePath, mCurrentRecording.CaptureFilePath)
                mHDVCapture.Start()
            Else
                ' The recorder's capture call is not part of its event interface: it is reached late bound.
                CObj(mSelveTec).BeginCapture(If(chTuner IsNot Nothing, chTuner.Physical & "," & chTuner.Major & "," & chTuner.Minor, ch.Position), mCurrentRecording.CaptureFilePath)
            End If
            mChannelUnavailableError = ""
            mFeedMonitorEnabled = True
            mTimerCapture.Start()
        Catch ex As Exception
            mChannelUnavailableError = ex.Message
            Cursor = Cursors.Arrow
            Console.WriteLine(ex)
        End Try
    End Sub
End Class
