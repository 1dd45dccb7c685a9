' Declares Tag, a serializable record whose ID, Name and MarkIn map to XML attributes on an
' element named Tag.
Imports System.Xml.Serialization

Public Class TagsClass
    <XmlRoot(ElementName:="Tag")>
    Public Class Tag
        <XmlAttribute> Public ID As Integer
        <XmlAttribute> Public Name As String
        <XmlAttribute> Public MarkIn As Integer
    End Class
End Class
