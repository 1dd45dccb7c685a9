' Maps the current season, season type and week to XML attributes on a CurrentWeek root element.
' FromXml reads one instance back from a stream with XmlSerializer.
Namespace CalmeTiaAnywhere
<Serializable()> _
<System.Xml.Serialization.XmlRoot(ElementName:="CurrentWeek")> _
Public Class CurrentWeek

    Private _Season As Integer
    Private _SeasonType As String
    Private _Week As String

    ''' <summary>
    ''' Season is read as an integer attribute, so a non-numeric value makes deserialization fail.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("Season")> _
    Public Property Season() As Integer
        Get
            Return _Season
        End Get
        Set(ByVal value As Integer)
            _Season = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttribute("SeasonType")> _
    Public Property SeasonType() As String
        Get
            Return _SeasonType
        End Get
        Set(ByVal value As String)
            _SeasonType = value
        End Set
    End Property

    <System.Xml.Serialization.XmlAttribute("Week")> _
    Public Property Week() As String
        Get
            Return _Week
        End Get
        Set(ByVal value As String)
            _Week = value
        End Set
    End Property

    Public Shared Function FromXml(ByVal xmlStream As System.IO.Stream) As CurrentWeek
        Dim json As CurrentWeek = Nothing

        Dim ser As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(CurrentWeek))

        Try
            ' Any failure while reading or parsing the stream is written to trace output and
            ' swallowed, so callers get Nothing instead of an exception and must check for it.
            json = ser.Deserialize(xmlStream)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex)
        End Try

        Return json
    End Function
End Class
End Namespace
