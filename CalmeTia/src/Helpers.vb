Imports System.Xml

''' <summary>
''' Shared helpers of the main window and its child forms and controls.
''' </summary>
Module Helpers

    ''' <summary>
    ''' An image embedded in this assembly as CalmeTia.&lt;name&gt;, e.g. "Pin.png"; Nothing when there is
    ''' none of that name (a club logo, say).
    ''' </summary>
    Friend Function GetImageResource(name As String) As Image
        Dim stream As IO.Stream = Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia." & name)
        If stream Is Nothing Then Return Nothing
        Return Image.FromStream(stream)
    End Function

    ''' <summary>
    ''' True when the key (with its single modifier, as frmMain builds the name: "Shift+F5") is a
    ''' button of the Keyboard interface device, so that frmMain's player acts on it.
    ''' </summary>
    Friend Function IsVideoPlaybackKey(e As KeyEventArgs) As Boolean
        Dim keyboard As InterfaceDevice = gGetInterfaceDevice("Keyboard")
        If keyboard Is Nothing Then Return False
        Dim keyName As String = e.KeyCode.ToString
        If e.Modifiers = Keys.Shift Then
            keyName = "Shift+" & keyName
        ElseIf e.Modifiers = Keys.Control Then
            keyName = "Ctrl+" & keyName
        ElseIf e.Modifiers = Keys.Alt Then
            keyName = "Alt+" & keyName
        End If
        Return keyboard.GetButton(keyName) IsNot Nothing
    End Function

    ''' <summary>
    ''' The play description column (the last visible one with width) takes the width the other
    ''' columns leave, so the list shows no horizontal scroll bar.
    ''' </summary>
    Friend Sub ResizePlaysListViewColumns(lvwPlays As ListView)
        Dim descriptionColumn As ColumnHeader = Nothing
        Dim otherWidth As Integer = 0
        For Each col As ColumnHeader In lvwPlays.Columns
            If col.Text = "Play Description" OrElse col.Name = "colPlayDescription" Then
                descriptionColumn = col
            Else
                otherWidth += col.Width
            End If
        Next
        If descriptionColumn IsNot Nothing Then
            descriptionColumn.Width = Math.Max(100, lvwPlays.ClientSize.Width - otherWidth - SystemInformation.VerticalScrollBarWidth)
        End If
    End Sub

    ''' <summary>
    ''' The bitrate of the user's cloud video quality for a camera source: Native is the source's
    ''' own bitrate; Medium and Low are the proxy bitrates (see eCloudVideoQuality).
    ''' </summary>
    Friend Function UserVideoQualityBitrate(cameraSource As LocatorCameraSource) As String
        Select Case gCloudVideoQuality
            Case eCloudVideoQuality.Medium
                Return "3000"
            Case eCloudVideoQuality.Low
                Return "1000"
            Case Else
                Return cameraSource.NativeBitrate
        End Select
    End Function

    ''' <summary>
    ''' The same bitrate in the five-digit spelling of the media file names ("03000").
    ''' </summary>
    Friend Function UserVideoQualityBitrateOption2(cameraSource As LocatorCameraSource) As String
        Dim bitrate As String = UserVideoQualityBitrate(cameraSource)
        If IsNumeric(bitrate) Then Return Format(CInt(bitrate), "00000")
        Return bitrate
    End Function

    ''' <summary>
    ''' Sets the clip's video source and orientation from the locator camera source: camera 1 is
    ''' the broadcast, 2 the all-22/29, 3 the sideline, 4 the end zone, 6 the second end zone and
    ''' 7 the scoreboard camera.
    ''' </summary>
    Friend Sub SetVideoClipSource(videoClip As JalnoTra.VideoClip, cameraSource As LocatorCameraSource)
        If cameraSource Is Nothing Then Exit Sub
        Select Case cameraSource.ID
            Case "1"
                videoClip.VideoSource = JalnoTra.VideoSource.Network
            Case "2"
                videoClip.VideoSource = JalnoTra.VideoSource.All29
            Case "3"
                videoClip.VideoSource = JalnoTra.VideoSource.SideLine
            Case "4"
                videoClip.VideoSource = JalnoTra.VideoSource.Endzone
            Case "6"
                videoClip.VideoSource = JalnoTra.VideoSource.Endzone2
            Case "7"
                videoClip.VideoSource = JalnoTra.VideoSource.Scoreboard
        End Select
        Dim orientation As JalnoTra.Orientation
        If System.Enum.TryParse(cameraSource.Orientation, True, orientation) Then
            videoClip.Orientation = orientation
        End If
    End Sub

    ''' <summary>
    ''' The item's own deleted date or, failing that, the nearest deleted ancestor's; "" when none
    ''' is set or on any error.
    ''' </summary>
    Friend Function GetDeletedDate(oMediaItem As JalnoTra.MediaItem) As String
        Try
            If oMediaItem.DeletedDate IsNot Nothing Then Return oMediaItem.DeletedDate.ToString
            Dim oParentMediaItem As JalnoTra.MediaPlayList = oMediaItem.ParentObject
            While oParentMediaItem IsNot Nothing
                If oParentMediaItem.DeletedDate IsNot Nothing Then Return oParentMediaItem.DeletedDate.ToString
                oParentMediaItem = oParentMediaItem.ParentObject
            End While
            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The league of that name in the playlist database, or Nothing.
    ''' </summary>
    Friend Function GetLeague(leagueName As String) As JalnoTra.League
        Return gMPLManager.GetLeague(leagueName)
    End Function

    Friend Function SortCameraSources(oNodeList As XmlNodeList) As SortedDictionary(Of Integer, XmlNode)
        Return VideoFinder.SortCameraSources(oNodeList)
    End Function

    ''' <summary>
    ''' GetKeyboardType's count of keyboards: a single one is the on-screen keyboard.
    ''' </summary>
    Friend Enum KeyboardTypes
        Virtual = 1
    End Enum

End Module
