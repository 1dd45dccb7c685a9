Imports System.Xml.Serialization

''' <summary>
''' The DVR's recordings catalogue (Recordings.xml next to the recordings), read to pick a
''' recording to load. It reads the file the DVR program (006_GarnoNex's RecordingsClass) writes;
''' that class needs the DVR's own settings, so CalmeTia reads the same format here.
''' </summary>
Public Class RecordingsClass

    <XmlRoot("Recording")>
    Public Class Recording
        Implements IComparable

        <XmlAttribute()> Public ID As Integer
        <XmlAttribute()> Public Position As String
        <XmlAttribute()> Public CallLetters As String
        <XmlAttribute()> Public Network As String
        <XmlAttribute()> Public ProgramName As String
        <XmlAttribute()> Public ProgramDescription As String
        <XmlAttribute()> Public StartDateTime As String
        <XmlAttribute()> Public EndDateTime As String
        <XmlAttribute()> Public Duration As Integer
        <XmlAttribute()> Public FrameRate As Double
        <XmlElement()> Public Game As GSISClass.Game
        <XmlArray()> Public Tags As List(Of TagsClass.Tag)

        ''' <summary>
        ''' Set on load to the folder that holds Recordings.xml.
        ''' </summary>
        <XmlIgnore()> Public DVR_Path As String

        ''' <summary>
        ''' DVR_Path, a yyyyMMdd folder of the start date, then HHmmss_CALL.mpg.
        ''' </summary>
        <XmlIgnore()>
        Public ReadOnly Property CaptureFilePath As String
            Get
                Dim startTime As Date = Convert.ToDateTime(StartDateTime)
                Return IO.Path.Combine(DVR_Path, startTime.ToString("yyyyMMdd"), String.Format("{0}_{1}.mpg", startTime.ToString("HHmmss"), CallLetters))
            End Get
        End Property

        <XmlIgnore()>
        Public ReadOnly Property DurationSeconds() As Double
            Get
                Return GetSecondsFromFrames(Duration, FrameRate)
            End Get
        End Property

        ''' <summary>
        ''' Newest first.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            Return CDate(StartDateTime).CompareTo(CDate(CType(obj, Recording).StartDateTime)) * -1
        End Function
    End Class

    <XmlRoot("Recordings")>
    Public Class RecordingArray
        Inherits List(Of Recording)
    End Class

    Public ReadOnly Property Recordings As RecordingArray

    Sub New(ByVal path As String)
        Recordings = New RecordingArray
        If IO.File.Exists(path) Then
            Using stream As New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                Recordings = CType(New XmlSerializer(GetType(RecordingArray)).Deserialize(stream), RecordingArray)
            End Using
            For Each rec As Recording In Recordings
                rec.DVR_Path = IO.Path.GetDirectoryName(IO.Path.GetFullPath(path))
            Next
        End If
    End Sub

    Public Sub Sort()
        Recordings.Sort()
    End Sub

End Class
