' Keeps the application's settings as name and value string pairs and stores them in one XML file,
' one level above the folder that Application.UserAppDataPath names. The constructor sets the path
' and creates the collection and serializer. Load then reads or creates the file, SetValues fills
' a fixed list of absent or empty keys with defaults, and the file is written back. Each typed
' property getter parses the stored string on every read. Each setter goes through UpdateXMLFile,
' which changes the value in memory and rewrites the whole file, so all members share mSettings
' and the getters rely on the defaults being present.
Imports System.Xml.Serialization
Public Class ConfigurationClass

    <XmlRoot("Setting")> _
    Public Class Setting

        <XmlAttribute()> _
        Public Name As String

        <XmlAttribute()> _
        Public Value As String

        Sub New()
            Me.Name = ""
            Me.Value = ""
        End Sub
    End Class

    ''' <summary>
    ''' Root of the XML file. XmlSerializer handles this ICollection type through its integer Item
    ''' indexer and its Add method, so both must stay public for the file to load and save.
    ''' </summary>
    <XmlRoot("Configuration")> _
    Public Class SettingsCollection
        Implements ICollection

        ''' <summary>
        ''' Holds Setting objects in file order; names are not kept unique, since Add appends
        ''' without checking.
        ''' </summary>
        Private settingArray As ArrayList

        Sub New()
            Me.settingArray = New ArrayList()
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Setting
            Get
                Return CType(Me.settingArray(index), Setting)
            End Get
        End Property

#Region "Collections Methods"
        Public Sub CopyTo(ByVal a As Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
            Me.settingArray.CopyTo(a, index)
        End Sub

        Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
            Get
                Return Me.settingArray.Count
            End Get
        End Property

        ''' <summary>
        ''' No locking is done anywhere in the collection; the object itself is handed out as the
        ''' lock target for callers that want one.
        ''' </summary>
        Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Returns the value of the first setting whose name matches, or an empty string when none
        ''' does, so a missing key and a stored empty value look the same to callers.
        ''' </summary>
        Public Function GetValue(ByVal Name As String) As String
            For Each s As Setting In Me.settingArray
                If s.Name = Name Then
                    Return s.Value
                End If
            Next

            Return ""
        End Function

        ''' <summary>
        ''' Updates the first setting with that name in place, or appends a new one when none
        ''' matches; unlike Add it never creates a second entry for a name.
        ''' </summary>
        Public Sub SetValue(ByVal Name As String, ByVal value As String)
            Dim s As Setting

            For Each s In Me.settingArray
                If s.Name = Name Then
                    s.Value = value
                    Return
                End If
            Next

            ' Reached only when the loop found no match. s must be reassigned here because after
            ' the loop it still points at the last element visited, which would otherwise be
            ' overwritten.
            s = New Setting
            s.Name = Name
            s.Value = value

            Me.settingArray.Add(s)
        End Sub

        ''' <summary>
        ''' Appends without checking the name, so an entry whose name already exists is hidden from
        ''' GetValue and SetValues by the earlier one.
        ''' </summary>
        Public Sub Add(ByVal s As Setting)
            Me.settingArray.Add(s)
        End Sub

        Public Sub Remove(ByVal s As Setting)
            Me.settingArray.Remove(s)
        End Sub

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.settingArray.GetEnumerator()
        End Function

#End Region
    End Class

    ''' <summary>
    ''' Current settings; Load replaces the whole object when it deserializes an existing file.
    ''' </summary>
    Private mSettings As SettingsCollection
    ''' <summary>
    ''' Built once for SettingsCollection and reused by every read and write.
    ''' </summary>
    Private serializer As XmlSerializer
    Private mXmlPath As String

    ''' <summary>
    ''' Stores one change and then saves the whole collection. The value is stored only when both
    ''' Name and Value are non-empty, so a setter given an empty string keeps the old value but
    ''' still rewrites the file. With no arguments it just writes the current collection. Write
    ''' errors are passed to util.MessageBox and not rethrown.
    ''' </summary>
    Private Sub UpdateXMLFile(Optional ByVal Name As String = "", Optional ByVal Value As String = "")
        Try
            If Name <> "" And Value <> "" Then
                mSettings.SetValue(Name, Value)
            End If

            ' StreamWriter replaces the file's contents, so the file holds the full current
            ' collection rather than appended changes.
            Using textWriter As New System.IO.StreamWriter(mXmlPath)
                serializer.Serialize(textWriter, mSettings)
                textWriter.Close()
            End Using
        Catch ex As Exception
            util.MessageBox(ex.Message, MsgBoxStyle.Critical, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the file when it exists, replacing mSettings, and otherwise writes the empty
    ''' collection to create it. Either way SetValues then adds defaults for missing keys and
    ''' UpdateXMLFile saves them, so a new or partial file gains the default keys on first load.
    ''' Exceptions from reading or creating the file reach the constructor's catch.
    ''' </summary>
    Private Sub Load()
        If System.IO.File.Exists(mXmlPath) Then
            Using fs As New System.IO.FileStream(mXmlPath, System.IO.FileMode.Open)
                mSettings = CType(serializer.Deserialize(fs), SettingsCollection)
                fs.Close()
            End Using
        Else
            Dim writer As System.IO.TextWriter

            writer = New System.IO.StreamWriter(mXmlPath)
            serializer.Serialize(writer, mSettings)

            writer.Close()
        End If

        SetValues()

        UpdateXMLFile()
    End Sub

    ''' <summary>
    ''' Fills a default only where GetValue returns an empty string, so stored values survive while
    ''' a key saved as empty gets its default again. Values use the formats the typed properties
    ''' parse: True/False text, "X,Y" for position and "WxH" for sizes. FeedMonitorEnabled,
    ''' LastRefreshTime, GraphFilePath and ChannelGuideWindowSizeTuner get no default here.
    ''' </summary>
    Private Sub SetValues()
        If mSettings.GetValue("StartInFullScreenMode") = "" Then
            mSettings.SetValue("StartInFullScreenMode", False.ToString)
        End If

        If mSettings.GetValue("LastChannelViewed") = "" Then
            mSettings.SetValue("LastChannelViewed", "0")
        End If

        If mSettings.GetValue("LastChannelViewedTuner") = "" Then
            mSettings.SetValue("LastChannelViewedTuner", "0")
        End If

        If mSettings.GetValue("InputSource") = "" Then
            mSettings.SetValue("InputSource", util.InputSource.IPTV.ToString)
        End If

        If mSettings.GetValue("PlayByPlayBuffer") = "" Then
            mSettings.SetValue("PlayByPlayBuffer", "5")
        End If

        If mSettings.GetValue("WindowPosition") = "" Then
            mSettings.SetValue("WindowPosition", "0,0")
        End If

        If mSettings.GetValue("WindowSize") = "" Then
            mSettings.SetValue("WindowSize", "1101x653")
        End If

        If mSettings.GetValue("WindowState") = "" Then
            ' 0 reads back as FormWindowState.Normal through the WindowState property's cast.
            mSettings.SetValue("WindowState", "0")
        End If

        If mSettings.GetValue("DiskCleanupThreshold") = "" Then
            mSettings.SetValue("DiskCleanupThreshold", "500")
        End If

        If mSettings.GetValue("RecordingStopThreshold") = "" Then
            mSettings.SetValue("RecordingStopThreshold", "100")
        End If

        If mSettings.GetValue("NotLiveSeconds") = "" Then
            mSettings.SetValue("NotLiveSeconds", "5")
        End If

        If mSettings.GetValue("ChannelGuideWindowSize") = "" Then
            mSettings.SetValue("ChannelGuideWindowSize", "409x690")
        End If

        If mSettings.GetValue("FullScreenMonitor") = "" Then
            mSettings.SetValue("FullScreenMonitor", "1")
        End If

        If mSettings.GetValue("AudioEnabled") = "" Then
            mSettings.SetValue("AudioEnabled", True.ToString)
        End If

        If mSettings.GetValue("XboxFocusRequired") = "" Then
            mSettings.SetValue("XboxFocusRequired", True.ToString)
        End If

        If mSettings.GetValue("SpeedJumpingSeconds") = "" Then
            mSettings.SetValue("SpeedJumpingSeconds", "30")
        End If

        If mSettings.GetValue("LoggingEnabled") = "" Then
            mSettings.SetValue("LoggingEnabled", True.ToString)
        End If

        If mSettings.GetValue("PlayerFocusRequired") = "" Then
            mSettings.SetValue("PlayerFocusRequired", True.ToString)
        End If

        If mSettings.GetValue("LiveOffset") = "" Then
            mSettings.SetValue("LiveOffset", "0")
        End If
    End Sub

    ''' <summary>
    ''' Appends NFLDVR to the MediaPath app setting, so C:\Media gives C:\Media\NFLDVR. A missing
    ''' MediaPath key makes AppSettings return Nothing, and the ToString call then throws.
    ''' </summary>
    Public ReadOnly Property MediaPathDVR() As String
        Get
            Return String.Format("{0}\NFLDVR", System.Configuration.ConfigurationManager.AppSettings("MediaPath").ToString())
        End Get
    End Property

    Public Property StartInFullScreenMode() As Boolean
        Get
            ' Convert.ToBoolean accepts the True and False text that Boolean.ToString writes, in
            ' any letter case, and throws FormatException for anything else, including an empty
            ' value.
            Return Convert.ToBoolean(mSettings.GetValue("StartInFullScreenMode"))
        End Get
        Set(ByVal value As Boolean)
            UpdateXMLFile("StartInFullScreenMode", value.ToString())
        End Set
    End Property

    Public Property LastChannelViewed() As String
        Get
            Return mSettings.GetValue("LastChannelViewed")
        End Get
        Set(ByVal value As String)
            UpdateXMLFile("LastChannelViewed", value)
        End Set
    End Property

    ''' <summary>
    ''' The feed monitor's state and the time of its last refresh, as the play trace prints them.
    ''' Both are empty until set.
    ''' </summary>
    Public Property FeedMonitorEnabled() As String
        Get
            Return mSettings.GetValue("FeedMonitorEnabled")
        End Get
        Set(ByVal value As String)
            UpdateXMLFile("FeedMonitorEnabled", value)
        End Set
    End Property

    Public Property LastRefreshTime() As String
        Get
            Return mSettings.GetValue("LastRefreshTime")
        End Get
        Set(ByVal value As String)
            UpdateXMLFile("LastRefreshTime", value)
        End Set
    End Property

    Public Property LastChannelViewedTuner() As String
        Get
            Return mSettings.GetValue("LastChannelViewedTuner")
        End Get
        Set(ByVal value As String)
            UpdateXMLFile("LastChannelViewedTuner", value)
        End Set
    End Property

    Public Property InputSource() As String
        Get
            Return mSettings.GetValue("InputSource")
        End Get
        Set(ByVal value As String)
            UpdateXMLFile("InputSource", value)
        End Set
    End Property

    Public Property GraphFilePath() As String
        Get
            Return mSettings.GetValue("GraphFilePath")
        End Get
        Set(ByVal value As String)
            UpdateXMLFile("GraphFilePath", value)
        End Set
    End Property

    Public Property PlayByPlayBuffer() As Integer
        Get
            Return Convert.ToInt32(mSettings.GetValue("PlayByPlayBuffer"))
        End Get
        Set(ByVal value As Integer)
            UpdateXMLFile("PlayByPlayBuffer", value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' Combines two stored strings into one rectangle. With the defaults "0,0" and "1101x653" the
    ''' getter returns Rectangle(0, 0, 1101, 653). A stored value lacking its separator leaves a
    ''' one-element array, and reading s(1) or ss(1) then throws.
    ''' </summary>
    Public Property WindowBounds() As Rectangle
        Get
            Dim s() As String
            Dim ss() As String
            Dim x As Integer, y As Integer
            Dim w As Integer, h As Integer

            s = Split(mSettings.GetValue("WindowPosition"), ",")
            ss = Split(mSettings.GetValue("WindowSize"), "x")

            x = CInt(s(0))
            y = CInt(s(1))
            w = CInt(ss(0))
            h = CInt(ss(1))

            Return New Rectangle(x, y, w, h)
        End Get
        Set(ByVal value As Rectangle)
            ' Each call rewrites the whole file, so setting the bounds writes it twice, the first
            ' time with the new position and the old size.
            UpdateXMLFile("WindowPosition", String.Format("{0},{1}", value.X, value.Y))
            UpdateXMLFile("WindowSize", String.Format("{0}x{1}", value.Width, value.Height))
        End Set
    End Property

    Public Property WindowState() As FormWindowState
        Get
            ' Stored as the enum's integer, so 0, 1 and 2 read back as Normal, Minimized and
            ' Maximized.
            Return CType(CInt(mSettings.GetValue("WindowState")), FormWindowState)
        End Get
        Set(ByVal value As FormWindowState)
            UpdateXMLFile("WindowState", CInt(value).ToString)
        End Set
    End Property

    Public Property ChannelGuideWindowSize() As Size
        Get
            Dim s() As String = Split(mSettings.GetValue("ChannelGuideWindowSize"), "x")

            Return New Size(CInt(s(0)), CInt(s(1)))
        End Get
        Set(ByVal value As Size)
            UpdateXMLFile("ChannelGuideWindowSize", String.Format("{0}x{1}", value.Width, value.Height))
        End Set
    End Property

    Public Property ChannelGuideWindowSizeTuner() As Size
        Get
            ' SetValues gives this key no default, so an empty value yields 401 by 690 here
            ' without that size being stored.
            If mSettings.GetValue("ChannelGuideWindowSizeTuner") = "" Then
                Return New Size(401, 690)
            Else
                Dim s() As String = Split(mSettings.GetValue("ChannelGuideWindowSizeTuner"), "x")

                Return New Size(CInt(s(0)), CInt(s(1)))
            End If
        End Get
        Set(ByVal value As Size)
            UpdateXMLFile("ChannelGuideWindowSizeTuner", String.Format("{0}x{1}", value.Width, value.Height))
        End Set
    End Property

    Public Property DiskCleanupThreshold() As Integer
        Get
            Return CInt(mSettings.GetValue("DiskCleanupThreshold"))
        End Get
        Set(ByVal value As Integer)
            UpdateXMLFile("DiskCleanupThreshold", value.ToString)
        End Set
    End Property

    Public Property RecordingStopThreshold() As Integer
        Get
            Return CInt(mSettings.GetValue("RecordingStopThreshold"))
        End Get
        Set(ByVal value As Integer)
            UpdateXMLFile("RecordingStopThreshold", value.ToString)
        End Set
    End Property

    Public Property NotLiveSeconds() As Integer
        Get
            Return CInt(mSettings.GetValue("NotLiveSeconds"))
        End Get
        Set(ByVal value As Integer)
            UpdateXMLFile("NotLiveSeconds", value.ToString)
        End Set
    End Property

    Public Property FullScreenMonitor() As UInteger
        Get
            ' CUInt throws for negative or non-numeric text; SetValues stores 1 when the key is
            ' empty.
            Return CUInt(mSettings.GetValue("FullScreenMonitor"))
        End Get
        Set(ByVal value As UInteger)
            UpdateXMLFile("FullScreenMonitor", value.ToString)
        End Set
    End Property

    Public Property AudioEnabled() As Boolean
        Get
            Return Convert.ToBoolean(mSettings.GetValue("AudioEnabled"))
        End Get
        Set(ByVal value As Boolean)
            UpdateXMLFile("AudioEnabled", value.ToString)
        End Set
    End Property

    Public Property XboxFocusRequired() As Boolean
        Get
            Return Convert.ToBoolean(mSettings.GetValue("XboxFocusRequired"))
        End Get
        Set(ByVal value As Boolean)
            UpdateXMLFile("XboxFocusRequired", value.ToString)
        End Set
    End Property

    Public Property SpeedJumpingSeconds() As Integer
        Get
            Return Convert.ToInt32(mSettings.GetValue("SpeedJumpingSeconds"))
        End Get
        Set(ByVal value As Integer)
            UpdateXMLFile("SpeedJumpingSeconds", value.ToString)
        End Set
    End Property

    Public Property LoggingEnabled() As Boolean
        Get
            Return Convert.ToBoolean(mSettings.GetValue("LoggingEnabled"))
        End Get
        Set(ByVal value As Boolean)
            UpdateXMLFile("LoggingEnabled", value.ToString)
        End Set
    End Property

    Public Property PlayerFocusRequired() As Boolean
        Get
            Return Convert.ToBoolean(mSettings.GetValue("PlayerFocusRequired"))
        End Get
        Set(ByVal value As Boolean)
            UpdateXMLFile("PlayerFocusRequired", value.ToString)
        End Set
    End Property

    Public Property LiveOffset() As Integer
        Get
            Return CInt(mSettings.GetValue("LiveOffset"))
        End Get
        Set(ByVal value As Integer)
            UpdateXMLFile("LiveOffset", value.ToString)
        End Set
    End Property

    Public Sub New()
        ' Takes the parent of Application.UserAppDataPath, whose last part is the product version,
        ' so the file stays in the same folder across version changes.
        mXmlPath = String.Format("{0}\Configuration.xml", System.IO.Directory.GetParent(Application.UserAppDataPath).ToString())

        ' Load errors are only shown and not rethrown. Getters then read whatever mSettings holds,
        ' with any missing keys filled by the defaults.
        Try
            ' mSettings is created before the serializer and before Load, so the catch block's
            ' SetValues has a collection to fill even when loading fails.
            mSettings = New SettingsCollection
            serializer = New XmlSerializer(GetType(SettingsCollection))

            Load()
        Catch ex As Exception
            SetValues()
            util.MessageBox(String.Format("Error loading configuration.{0}{0}{1}", _
                                          vbNewLine, _
                                          ex.Message), _
                            MsgBoxStyle.Critical, Nothing, True)
        End Try
    End Sub
End Class
