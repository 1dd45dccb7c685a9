' Keeps the list of recordings in one XML file, by default Recordings.xml in the configuration's
' MediaPathDVR folder, and ties each entry to its capture file on disk. The constructor creates
' the collection and serializer, chooses the path and calls Load. Load reads the file, gives each
' record the XML file's folder as its DVR_Path, drops records whose capture file is gone and saves
' the result. Adding and removing change the in-memory list and then rewrite the whole file, and
' removing also deletes the capture files. Sort orders records newest first, which
' DeleteOldestRecording depends on.
Imports System.Xml
Imports System.Xml.Serialization

Public Class RecordingsClass

    <XmlRoot("Recording")> _
    Public Class Recording
        Implements IComparable

        <XmlAttribute()> _
        Public ID As Integer

        <XmlAttribute()> _
        Public Position As String

        <XmlAttribute()> _
        Public CallLetters As String

        <XmlAttribute()> _
        Public Network As String

        <XmlAttribute()> _
        Public ProgramName As String

        <XmlAttribute()> _
        Public ProgramDescription As String

        ''' <summary>
        ''' Kept as text and parsed with Convert.ToDateTime or CDate wherever it is used, so an
        ''' unparsable value makes the path properties and sorting throw.
        ''' </summary>
        <XmlAttribute()> _
        Public StartDateTime As String

        <XmlAttribute()> _
        Public EndDateTime As String

        <XmlAttribute()> _
        Public Duration As Integer

        <XmlAttribute()> _
        Public FrameRate As Double

        <XmlElement()> _
        Public Game As Game

        <XmlArray()> _
        Public Tags As List(Of TagsClass.Tag)

        <XmlIgnore()> _
        Public LastViewedFrame As Integer

        ''' <summary>
        ''' Set by Load and by the field-based AddRecording to the folder holding the XML file,
        ''' since it is not serialized.
        ''' </summary>
        <XmlIgnore()> _
        Public DVR_Path As String

        ''' <summary>
        ''' Joins DVR_Path, a yyyyMMdd folder from the start date and CaptureFileName; a recording
        ''' starting at 13:05:00 with call letters CALL lands in that day's folder as
        ''' 130500_CALL.mpg.
        ''' </summary>
        <XmlIgnore()> _
        Public ReadOnly Property CaptureFilePath As String
            Get
                Return String.Format("{0}\{1}\{2}", _
                                     Me.DVR_Path, _
                                     Convert.ToDateTime(Me.StartDateTime).ToString("yyyyMMdd"), _
                                     Me.CaptureFileName)
            End Get
        End Property

        <XmlIgnore()> _
        Public ReadOnly Property CaptureFileName As String
            Get
                Return String.Format("{0}_{1}.mpg", _
                                     Convert.ToDateTime(Me.StartDateTime).ToString("HHmmss"), _
                                     Me.CallLetters)
            End Get
        End Property

        <XmlIgnore()> _
        Public ReadOnly Property DurationSeconds() As Double
            Get
                Return util.GetSecondsFromFrames(Me.Duration, Me.FrameRate)
            End Get
        End Property

#Region "IComparable Members"

        ''' <summary>
        ''' Multiplies the date comparison by -1 so sorting runs newest first. A 10:00 start
        ''' compared with a 12:00 start gives -1, which becomes 1, so the 10:00 recording sorts
        ''' after. Anything that is not a Recording raises ArgumentException.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            Dim returnValue As Integer

            Dim rec As Recording = TryCast(obj, Recording)

            If rec IsNot Nothing Then
                returnValue = CDate(Me.StartDateTime).CompareTo(CDate(rec.StartDateTime)) * -1
            Else
                Throw New ArgumentException("Object is not a recording")
            End If

            Return returnValue
        End Function

#End Region
    End Class

    <XmlRoot("Recordings")> _
    Public Class RecordingArray
        Implements ICollection

        Private recArray As ArrayList

        Sub New()
            Me.recArray = New ArrayList()
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Recording
            Get
                Return CType(Me.recArray(index), Recording)
            End Get
        End Property

#Region "Collections Methods"
        Public Sub CopyTo(ByVal a As Array, ByVal index As Integer) Implements ICollection.CopyTo
            Me.recArray.CopyTo(a, index)
        End Sub

        Public ReadOnly Property Count() As Integer Implements ICollection.Count
            Get
                Return Me.recArray.Count
            End Get
        End Property

        Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
            Get
                Return False
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Me.recArray.GetEnumerator()
        End Function

        Public Sub Add(ByVal rec As Recording)
            Me.recArray.Add(rec)
        End Sub

        Public Sub Remove(ByVal rec As Recording)
            Me.recArray.Remove(rec)
        End Sub

        ''' <summary>
        ''' ArrayList.Sort calls Recording.CompareTo, so the result is newest first.
        ''' </summary>
        Public Sub Sort()
            Me.recArray.Sort()
        End Sub

#End Region
    End Class

    Private mRecordings As RecordingArray
    Private serializer As XmlSerializer
    Private mXmlPath As String

    ''' <summary>
    ''' The next ID is the highest existing ID plus one. With IDs 1, 2 and 5, the new one gets 6.
    ''' </summary>
    Private Function GetNewID() As Integer
        ' Starting at 0 gives the first recording in an empty list ID 1.
        Dim maxID As Integer = 0

        For Each rec As Recording In mRecordings
            If rec.ID > maxID Then
                maxID = rec.ID
            End If
        Next

        ' The maximum is recomputed on each call, so removing the highest ID frees it: after
        ' deleting 6 from 1, 2, 5 and 6, the next ID is 6 again.
        Return maxID + 1
    End Function

    ''' <summary>
    ''' Rewrites the whole file from the in-memory list. Any exception is ignored without notice, so
    ''' callers cannot tell whether the file matches the list.
    ''' </summary>
    Private Sub UpdateXMLFile()
        Try
            Dim textWriter As New System.IO.StreamWriter(mXmlPath)
            serializer.Serialize(textWriter, mRecordings)
            textWriter.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Walks backward by index so that removing an entry does not shift the entries still to be
    ''' visited; the file is rewritten even when nothing was removed.
    ''' </summary>
    Private Sub CheckForMissingFiles()
        Dim i As Integer

        Dim rec As Recording

        For i = mRecordings.Count - 1 To 0 Step -1
            rec = mRecordings.Item(i)

            If Not System.IO.File.Exists(rec.CaptureFilePath) Then
                mRecordings.Remove(rec)
            End If
        Next

        UpdateXMLFile()
    End Sub

    Private Sub Load()
        If System.IO.File.Exists(mXmlPath) Then
            Dim info As System.IO.FileInfo

            info = New System.IO.FileInfo(mXmlPath)

            ' FileShare.ReadWrite lets the file open even while another handle has it open for
            ' writing.
            Using stream As System.IO.FileStream = info.Open(System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
                mRecordings = CType(serializer.Deserialize(stream), RecordingArray)
            End Using

            ' DVR_Path is not serialized, so every loaded record gets the XML file's folder.
            ' CheckForMissingFiles needs this before it runs, because CaptureFilePath is built
            ' from DVR_Path.
            For Each rec As Recording In mRecordings
                rec.DVR_Path = System.IO.Directory.GetParent(mXmlPath).ToString

                ' Empty tag lists become Nothing, the same state the field-based AddRecording
                ' gives new recordings.
                If rec.Tags.Count = 0 Then
                    rec.Tags = Nothing
                End If
            Next

            CheckForMissingFiles()
        Else
            Dim writer As System.IO.TextWriter

            ' No file exists yet, so the empty collection is written to create it.
            writer = New System.IO.StreamWriter(mXmlPath)
            serializer.Serialize(writer, mRecordings)

            writer.Close()
        End If
    End Sub

    Public ReadOnly Property XMLPath() As String
        Get
            Return mXmlPath
        End Get
    End Property

    ''' <summary>
    ''' Returns the live collection, not a copy; adding or removing recordings while a caller
    ''' enumerates it makes the ArrayList enumerator throw.
    ''' </summary>
    Public ReadOnly Property Recordings() As ICollection
        Get
            Return mRecordings
        End Get
    End Property

    ''' <summary>
    ''' Builds a recording from fields, gives it the next ID and the XML file's folder as DVR_Path,
    ''' appends it and saves. Errors go to util.MessageBox and are not rethrown, so callers get no
    ''' signal of failure.
    ''' </summary>
    Public Sub AddRecording(ByVal Position As String, _
                            ByVal CallLetters As String, _
                            ByVal StartDateTime As String, _
                            ByVal FrameRate As Double, _
                            Optional ByVal Duration As Integer = 0, _
                            Optional ByVal Network As String = "", _
                            Optional ByVal ProgramName As String = "", _
                            Optional ByVal ProgramDescription As String = "", _
                            Optional ByVal EndDateTime As String = "", _
                            Optional ByVal Game As Game = Nothing)
        Try
            Dim rec As New Recording

            rec.ID = GetNewID()
            rec.Position = Position
            rec.CallLetters = CallLetters
            rec.Network = Network
            rec.ProgramName = ProgramName
            rec.ProgramDescription = ProgramDescription
            rec.StartDateTime = StartDateTime
            rec.EndDateTime = EndDateTime
            rec.Duration = Duration
            rec.FrameRate = FrameRate
            rec.Game = Game
            rec.Tags = Nothing
            rec.DVR_Path = System.IO.Directory.GetParent(mXmlPath).ToString

            mRecordings.Add(rec)
            UpdateXMLFile()
        Catch ex As Exception
            util.MessageBox(String.Format("Error adding recording.{0}{0}{1}", _
                                          vbNewLine, _
                                          ex.Message), _
                            MsgBoxStyle.Critical, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a caller-built recording after checking that Position and StartDateTime are non-empty
    ''' and FrameRate is non-zero; a Nothing string counts as empty in these comparisons. Any ID it
    ''' carries is replaced, while DVR_Path and Tags stay as the caller set them.
    ''' </summary>
    Public Sub AddRecording(ByVal rec As Recording)
        Try
            If rec.Position = "" Then
                Throw New Exception("Position is required")
            End If

            If rec.StartDateTime = "" Then
                Throw New Exception("Start Date/Time is required")
            End If

            If rec.FrameRate = 0 Then
                Throw New Exception("Frame rate is required")
            End If

            rec.ID = GetNewID()

            mRecordings.Add(rec)
            UpdateXMLFile()
        Catch ex As Exception
            util.MessageBox(String.Format("Error adding recording.{0}{0}{1}", _
                                          vbNewLine, _
                                          ex.Message), _
                            MsgBoxStyle.Critical, Nothing, True)
        End Try
    End Sub

    Public Sub RemoveRecording(ByVal ID As Integer)
        Try
            For Each rec As Recording In mRecordings
                If rec.ID = ID Then
                    RemoveRecording(rec)
                    ' Leaving the loop right after the removal is required, because the list has
                    ' changed and advancing its enumerator would throw.
                    Exit For
                End If
            Next
        Catch ex As Exception
            util.MessageBox(String.Format("Error removing recording.{0}{0}{1}", _
                                          vbNewLine, _
                                          ex.Message), _
                            MsgBoxStyle.Critical, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the entry and saves the file before deleting the capture file and its .live
    ''' companion. The inner Try swallows deletion errors, so a file that cannot be deleted stays on
    ''' disk while the entry stays removed.
    ''' </summary>
    Public Sub RemoveRecording(ByVal rec As Recording)
        Try
            mRecordings.Remove(rec)
            UpdateXMLFile()

            Try
                If System.IO.File.Exists(rec.CaptureFilePath) Then
                    System.IO.File.Delete(rec.CaptureFilePath)
                End If

                If System.IO.File.Exists(String.Format("{0}.live", rec.CaptureFilePath)) Then
                    System.IO.File.Delete(String.Format("{0}.live", rec.CaptureFilePath))
                End If
            Catch ex As Exception

            End Try
        Catch ex As Exception
            util.MessageBox(String.Format("Error removing recording.{0}{0}{1}", _
                                          vbNewLine, _
                                          ex.Message), _
                            MsgBoxStyle.Critical, Nothing, True)
        End Try
    End Sub

    Public Sub Sort()
        mRecordings.Sort()
    End Sub

    ''' <summary>
    ''' Does nothing when one or no recordings remain, so the last recording is never deleted. After
    ''' the newest-first sort, the final index holds the earliest start time.
    ''' </summary>
    Public Sub DeleteOldestRecording()
        If mRecordings.Count > 1 Then
            Me.Sort()

            RemoveRecording(mRecordings.Item(mRecordings.Count - 1))
        End If
    End Sub

    Sub New(Optional ByVal path As String = "")
        mRecordings = New RecordingArray
        serializer = New XmlSerializer(GetType(RecordingArray))

        ' An empty or Nothing path selects Recordings.xml in the configuration's MediaPathDVR
        ' folder.
        If String.IsNullOrEmpty(path) Then
            mXmlPath = String.Format("{0}\Recordings.xml", util.gConfiguration.MediaPathDVR)
        Else
            mXmlPath = path
        End If

        ' Load runs last because it needs the collection, serializer and path set above.
        Load()
    End Sub

    ''' <summary>
    ''' Lets callers save changes made directly to Recording objects taken from the collection; the
    ''' public add and remove methods save on their own, but field edits do not.
    ''' </summary>
    Public Sub SaveXMLFile()
        UpdateXMLFile()
    End Sub
End Class
