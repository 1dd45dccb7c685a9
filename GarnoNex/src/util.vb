' Holds application-wide state in a module: configuration, GSIS data, the player control, tile
' colours and flags. It also provides helpers that write appSettings values back to the config
' file and that show message boxes while the player's remote input is switched off. Further
' helpers convert between frame counts, seconds and timecode strings, and read text over HTTP GET
' or from local files.
Imports System.IO.Ports
Imports System.Threading.Thread
Imports System.Xml
Imports System.IO
Imports AxLorleNia
Imports System.Reflection
Imports System.Configuration
Imports SelveTec

Module util
#Region "Enums"

    Friend Enum StateValues
        Loading
        Found
        NotFound
    End Enum

    Friend Enum InputSource
        IPTV
        CaptureDevice
        TVTuner
    End Enum

#End Region

#Region "Properties"

    Friend gConfiguration As ConfigurationClass = New ConfigurationClass
    Friend gGSIS As GSISClass = New GSISClass
    ''' <summary>
    ''' Declared without a value, so it is Nothing until assigned; MessageBox checks for Nothing
    ''' before touching it.
    ''' </summary>
    Friend gLorleNia As AxLorleNiaAx

    ''' <summary>
    ''' ShowCursor calls Cursor.Show only while this is True and then clears it, so each hide is
    ''' matched by at most one show.
    ''' </summary>
    Friend gCursorHidden As Boolean

    Friend gCursorPos As Point

    ''' <summary>
    ''' Tile colours used by ucGameSelect: active and inactive by game phase, and selected.
    ''' </summary>
    Friend gColorActive As Color = Color.LightGray
    Friend gColorInactive As Color = Color.DimGray
    Friend gColorSelected As Color = Color.PaleGoldenrod
    Friend gImgLstXbox As ImageList = Nothing
    Friend gDebugMode As Boolean = False
    Friend gSendTags As Boolean = False
    Friend gChannelScan As SelveTec.ChannelScan
    Friend gMediaPlayerNoDataTimeout As UInt32 = 6
#End Region

    ''' <summary>
    ''' Only the first appSettings add element whose key attribute matches is changed; an unknown
    ''' key leaves the file content unchanged and adds nothing, and any load, lookup or save error
    ''' ends in a message box.
    ''' </summary>
    Friend Sub saveConfigKey(key As String, newValue As String)
        Try
            Dim xmlConfigDoc As New XmlDocument
            xmlConfigDoc.Load(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile)
            Dim EditElement As XmlNodeList
            Dim node As XmlNode
            EditElement = xmlConfigDoc.SelectNodes("/configuration/appSettings/add")
            If EditElement IsNot Nothing Then
                For Each node In EditElement
                    If node.Attributes("key").Value = key Then
                        node.Attributes("value").Value = newValue
                        Exit For
                    End If
                Next
            End If
            xmlConfigDoc.Save(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile)
            xmlConfigDoc = Nothing
            ' AppSettings is read-only here, so the saved file is read again for the new value.
            ConfigurationManager.RefreshSection("appSettings")
        Catch ex As Exception
            MsgBox("Unable to save '" & key & "' to application config file.", MsgBoxStyle.Exclamation, "SYRITRA Vision DVR")
        End Try
    End Sub

    Friend Sub ShowCursor()
        If gCursorHidden Then
            Cursor.Show()
            gCursorHidden = False
        End If
    End Sub

    ''' <summary>
    ''' Guards against a second box: a call made while one is open shows nothing and returns the
    ''' default MsgBoxResult, which is 0.
    ''' </summary>
    Private messageBoxOpen As Boolean
    ''' <summary>
    ''' Consolidates the message boxes to allow graceful disabling of other Form elements prior to the DLL being ran in another window.
    ''' </summary>
    ''' <param name="Prompt">The text prompt to display.</param>
    ''' <param name="Buttons">MsgBoxStyle enumeration.</param>
    ''' <param name="Title">Form title.</param>
    Friend Function MessageBox(Prompt As Object, Optional Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional Title As Object = Nothing, Optional EnableRemote As Boolean = True) As MsgBoxResult
        ' Add logic to ensure the Message Box isn't launched improperly.
        If Not messageBoxOpen Then
            ShowCursor()
            Try
                messageBoxOpen = True
                ' Remote input is switched off while the box is up; Finally then sets it to
                ' EnableRemote, not to whatever it was before the call.
                If gLorleNia IsNot Nothing Then gLorleNia.RemoteEnabled = False
                Return MsgBox(Prompt, Buttons, Title)
            Catch ex As Exception

            Finally
                If gLorleNia IsNot Nothing Then gLorleNia.RemoteEnabled = EnableRemote
                messageBoxOpen = False
            End Try
        End If
    End Function

    ''' <summary>
    ''' The item must already belong to a ListView, because lvi.ListView is used for both focus and
    ''' FocusedItem.
    ''' </summary>
    Friend Sub SelectListviewItem(lvi As ListViewItem, Optional SetFocusToLVW As Boolean = True)
        If SetFocusToLVW Then
            lvi.ListView.Focus()
        End If

        lvi.Selected = True
        lvi.ListView.FocusedItem = lvi
    End Sub

    Friend Function GetSecondsFromSMPTE(SMPTE As String) As Integer
        Dim ts As TimeSpan

        Try
            ' Remove frames from HHMMSSFF
            Dim parts() As String = SMPTE.Split(":"c, ";"c, "."c)
            Dim h, m, s As Integer
            ' For example, "01:02:03;15" splits into 01, 02, 03 and 15, giving 3723 seconds, and
            ' the frame part is ignored.
            If parts.Length >= 3 AndAlso Integer.TryParse(parts(0), h) AndAlso Integer.TryParse(parts(1), m) AndAlso Integer.TryParse(parts(2), s) Then Return h * 3600 + m * 60 + s
            ' Used when there are fewer than three numeric parts; only the time of day of the
            ' parsed value counts, and on any failure the function returns 0.
            Dim dt As Date = Date.Parse(SMPTE)
            ts = New TimeSpan(dt.Hour, dt.Minute, dt.Second)
            Return ts.TotalSeconds
        Catch ex As Exception
            ' This shouldn't happen. But just in case.
            If gDebugMode Then MessageBox(String.Format("SMPTE={0}{1}Error={2}", SMPTE, vbCrLf, ex.Message), MsgBoxStyle.Critical, "GetSecondsFromSMPTE")
        End Try
    End Function

    Friend Function FormatHoursMinutesSecondsFrames(iFrames As Integer, dFrameRate As Double) As String
        Dim iSeconds As Integer = 0
        Dim iRemainingFrames As Integer = 0
        Dim t As TimeSpan = New TimeSpan
        ' CInt rounds the rate, so 29.97 divides as 30; for example, 1805 frames at 30 gives 60
        ' seconds with 5 left over, formatted as "00:01:00.05". A rate below 0.5 rounds to 0 and
        ' DivRem throws.
        iSeconds = Math.DivRem(iFrames, CInt(dFrameRate), iRemainingFrames)
        t = New TimeSpan(0, 0, iSeconds)
        ' TimeSpan.Hours wraps after a day, so 90000 seconds shows as 01 hours.
        Return String.Format("{0}:{1}:{2}.{3}", t.Hours.ToString("00"), t.Minutes.ToString("00"), t.Seconds.ToString("00"), iRemainingFrames.ToString("00"))
    End Function

    Friend Function GetFramesFromSeconds(dSeconds As Double, dFrameRate As Double) As Integer
        ' The Double product is rounded to Integer on return, so 2.5 seconds at 29.97 (74.925)
        ' gives 75 frames.
        Return dSeconds * dFrameRate
    End Function

    Friend Function GetSecondsFromFrames(iFrames As Integer, dFrameRate As Double) As Double
        If dFrameRate = 0 Then Return 0
        Return iFrames / dFrameRate
    End Function

    Friend Function FormatTimeString(dSeconds As Double) As String
        ' dSeconds is rounded to whole seconds, so 3725.6 formats as "01:02:06"; hours wrap after
        ' a day.
        Dim t As TimeSpan = New TimeSpan(0, 0, dSeconds)
        Return String.Format("{0}:{1}:{2}", t.Hours.ToString("00"), t.Minutes.ToString("00"), t.Seconds.ToString("00"))
    End Function
    Friend Function HttpGetString(sURL As String, Encoding As Text.Encoding, Optional TimeoutSeconds As Integer = 0) As String
        Dim wRequestObject As System.Net.WebRequest = System.Net.WebRequest.Create(sURL)
        wRequestObject.Method = "GET"
        Dim wResponseObject As System.Net.WebResponse

        Try
            If TimeoutSeconds > 0 Then
                ' Timeout is in milliseconds; 0 or a negative value keeps the request's default
                ' timeout.
                wRequestObject.Timeout = TimeoutSeconds * 1000
            End If
            wResponseObject = wRequestObject.GetResponse
            ' The caller's encoding is used to decode the whole body, which is read to the end
            ' before the response is closed.
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(wResponseObject.GetResponseStream(), Encoding)
            Dim sResults As String = sr.ReadToEnd
            sr.Close()
            wResponseObject.Close()
            Return sResults
        Catch ex As System.Net.WebException
            Throw ex
        Finally
            wRequestObject = Nothing
            If wResponseObject IsNot Nothing Then wResponseObject.Close()
            wResponseObject = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns an empty string when the file does not exist; otherwise returns the whole file text,
    ''' read with StreamReader's default encoding detection.
    ''' </summary>
    Friend Function GetLocalXML(path As String) As String
        Dim fi As FileInfo
        Dim xmlFile As String = ""
        Dim reader As StreamReader
        Try
            If File.Exists(path) Then

                fi = New FileInfo(path)
                reader = New StreamReader(path)
                xmlFile = reader.ReadToEnd()
                reader.Close()
            End If
            Return xmlFile

        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Function

    Friend Sub SaveLocalXML(xml As String, path As String)
        ' StreamWriter(path) replaces any existing file, and WriteLine adds a line break after the
        ' XML.
        Dim writer As New StreamWriter(path)
        writer.WriteLine(xml)
        writer.Close()
        writer.Dispose()
    End Sub

End Module
