Imports System.Xml.Serialization

''' <summary>
''' The tags of a recording, kept in Recordings.xml. GarnoNex's form of CalmeTia's TagsClass, with the
''' injury-tag members its screens use.
''' </summary>
Public Class TagsClass
    ''' <summary>
    ''' Serializes as a Tag element with every field written as an attribute.
    ''' </summary>
    <XmlRoot(ElementName:="Tag")>
    Public Class Tag
        <XmlAttribute> Public ID As Integer
        <XmlAttribute> Public Name As String
        <XmlAttribute> Public MarkIn As Integer
        ''' <summary>The matched play of the GSIS feed; 0 while no play matches.</summary>
        <XmlAttribute> Public PlayID As Integer
        ''' <summary>Seconds since local midnight when the tag was made.</summary>
        <XmlAttribute> Public TimeOfDay As Integer
        <XmlAttribute> Public ReplayName As String
        <XmlAttribute> Public TagBlockGuid As Guid
        <XmlAttribute> Public PresentationTimestamp As Long
        <XmlAttribute> Public SmpteTimecodeTicks As Long
    End Class

    Private Const ReplayPrefix As String = "Replay "

    ''' <summary>
    ''' The name after previousName among the tags of one play: "Line Feed" is followed by
    ''' "Replay 1", "Replay 1" by "Replay 2" and so on.
    ''' </summary>
    Public Shared Function GetNextReplayName(previousName As String) As String
        Dim number As Integer = 0
        If previousName IsNot Nothing AndAlso previousName.StartsWith(ReplayPrefix) Then
            Integer.TryParse(previousName.Substring(ReplayPrefix.Length), number)
        End If
        Return ReplayPrefix & (number + 1)
    End Function
End Class
