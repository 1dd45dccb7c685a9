''' <summary>
''' Stands in for the members of GarnoNex's util module that the DVR's RecordingsClass.vb calls;
''' that file is compiled into CalmeTia too (see CalmeTia.vbproj). A class rather than a module,
''' so that MessageBox and GetSecondsFromFrames do not shadow CalmeTia's own names.
''' </summary>
Friend Class util

    Friend Class Configuration
        ''' <summary>
        ''' The DVR's default recordings folder, used only when no Recordings.xml path is given.
        ''' </summary>
        Friend ReadOnly MediaPathDVR As String = "C:\Media\NFLDVR"
    End Class

    Friend Shared gConfiguration As New Configuration

    Friend Shared Function GetSecondsFromFrames(iFrames As Integer, dFrameRate As Double) As Double
        Return [Global].GetSecondsFromFrames(iFrames, dFrameRate)
    End Function

    Friend Shared Function MessageBox(Prompt As Object, Optional Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional Title As Object = Nothing, Optional EnableRemote As Boolean = True) As MsgBoxResult
        Return MsgBox(Prompt, Buttons, Title)
    End Function

End Class
