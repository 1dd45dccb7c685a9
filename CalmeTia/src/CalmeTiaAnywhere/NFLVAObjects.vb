' Maps the XML returned by the CalmeTiaAnywhere API into plain classes. Each entity class is
' paired with a collection class whose XmlRoot is the ArrayOf… wrapper element. Each entity's
' private shared FromXml deserializes that wrapper with XmlSerializer and returns the inner list,
' or Nothing when deserialization fails. The entities implement IAnywhereObject(Of T) through a
' private FromXml2, so callers can parse through the interface and receive a List(Of T).
' GameRoster also makes a second pass over the same bytes with XmlDocument, filling its player
' lists from the RosterPlayers and PlayerParticipationPlayers wrapper elements by hand. Every
' attribute that names a namespace uses the same data-contract namespace, and incoming elements
' must carry it to bind.
Imports System.IO
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.Xml.Serialization
Imports CalmeTia.CalmeTiaAnywhere


Namespace CalmeTiaAnywhere

    ''' <summary>
    ''' Holds the two clubs of a game and its player lists; XmlSerializer binds the club fields,
    ''' while both lists are also filled by the manual XmlDocument pass in FromXml.
    ''' </summary>
    <Serializable()>
    <XmlRoot(ElementName:="GameRoster", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
    Public Class GameRoster
        Implements IAnywhereObject(Of GameRoster)

        <XmlElement()> Public HomeClubCode As String
        <XmlElement()> Public HomeClub As String

        <XmlElement()> Public VisitClubCode As String
        <XmlElement()> Public VisitClub As String

        ''' <summary>
        ''' As XmlElement lists, these bind to RosterPlayer or PlayerParticipationPlayer elements
        ''' repeated directly under GameRoster; players wrapped in a RosterPlayers or
        ''' PlayerParticipationPlayers element are skipped by the serializer and appended later by
        ''' FromXml.
        ''' </summary>
        <XmlElement()> Public RosterPlayer As List(Of RosterPlayer)
        <XmlElement()> Public PlayerParticipationPlayer As List(Of PlayerParticipationPlayer)

        ''' <summary>
        ''' Reads the stream twice: first through XmlSerializer for the wrapper and club fields,
        ''' then through XmlDocument, from an in-memory copy, for the player lists. The stream must
        ''' be seekable, because its Position is reset. Any exception is traced and stops parsing:
        ''' the result is Nothing if deserialization never finished, otherwise whatever GameRosters
        ''' holds at that point, possibly only partly filled.
        ''' </summary>
        Private Shared Function FromXml(ByVal xmlStream As Stream) As List(Of GameRoster)
            Dim oCollection As GameRosterCollection = Nothing
            Dim xmlSerializer As New XmlSerializer(GetType(GameRosterCollection))
            Try
                Dim oMemStream As New MemoryStream
                ' Buffers the whole stream so the XmlDocument pass can reread the same bytes after
                ' Deserialize has consumed the original.
                xmlStream.CopyTo(oMemStream)
                ' Without this rewind the serializer would start reading at the end of the stream
                ' that CopyTo just drained.
                xmlStream.Position = 0

                oCollection = CType(xmlSerializer.Deserialize(xmlStream), GameRosterCollection)
                ' CopyTo left the copy positioned at its end, so it is rewound before loading.
                oMemStream.Position = 0
                Dim oReader As New StreamReader(oMemStream)
                Dim oDoc As New Xml.XmlDocument
                oDoc.Load(oReader)
                Dim oPlayerNode As Xml.XmlNode = Nothing

                ' Searches the children of the first child of the document's first node, which
                ' assumes the root wrapper is the first node and the wanted roster is its first
                ' child; Name is the qualified name, so a prefixed element would not match.
                For Each oNode As Xml.XmlNode In oDoc.ChildNodes(0).ChildNodes(0).ChildNodes
                    If oNode.Name = "RosterPlayers" Then
                        oPlayerNode = oNode
                        Exit For
                    End If
                Next
                If oPlayerNode IsNot Nothing Then
                    Dim oPlayers As Xml.XmlNodeList = oPlayerNode.ChildNodes
                    If oPlayers.Count > 0 Then
                        ' Each child of RosterPlayers becomes a new RosterPlayer; child elements
                        ' with other names are ignored, and a missing one leaves its field at the
                        ' default, for example Gamekey 0.
                        For Each oPlayer As Xml.XmlNode In oPlayers
                            Dim oRosterPlayer As New RosterPlayer
                            With oRosterPlayer
                                For Each oChildNode As Xml.XmlNode In oPlayer.ChildNodes
                                    If oChildNode.Name = "Name" Then
                                        .Name = oChildNode.InnerText
                                    ElseIf oChildNode.Name = "GameKey" Then
                                        ' CInt throws on non-numeric text, which ends the whole
                                        ' parse through the Catch; text "105" becomes 105.
                                        .Gamekey = CInt(oChildNode.InnerText)
                                    ElseIf oChildNode.Name = "ClubCityName" Then
                                        .ClubCityName = oChildNode.InnerText
                                    ElseIf oChildNode.Name = "JerseyNumber" Then
                                        .JerseyNumber = oChildNode.InnerText
                                    ElseIf oChildNode.Name = "Position" Then
                                        .Position = oChildNode.InnerText
                                    ElseIf oChildNode.Name = "Status" Then
                                        .Status = oChildNode.InnerText
                                    End If
                                Next
                            End With

                            ' Every parsed player goes to the first roster, even when the document
                            ' holds several GameRoster elements; this requires GameRosters(0) and
                            ' its RosterPlayer list to exist after deserialization.
                            oCollection.GameRosters(0).RosterPlayer.Add(oRosterPlayer)
                        Next

                    End If

                End If

                Dim oPlayerParticipationNode As Xml.XmlNode = Nothing
                ' Restarts the search from the first sibling, so the two wrapper elements may
                ' appear in either order.
                For Each oNode As Xml.XmlNode In oDoc.ChildNodes(0).ChildNodes(0).ChildNodes
                    If oNode.Name = "PlayerParticipationPlayers" Then
                        oPlayerParticipationNode = oNode
                        Exit For
                    End If
                Next

                If oPlayerParticipationNode IsNot Nothing Then
                    Dim oPlayers As Xml.XmlNodeList = oPlayerParticipationNode.ChildNodes
                    If oPlayers.Count > 0 Then
                        For Each oPlayer As Xml.XmlNode In oPlayers
                            Dim oPlayerParticipationPlayer As New PlayerParticipationPlayer
                            With oPlayerParticipationPlayer
                                For Each oChildNode As Xml.XmlNode In oPlayer.ChildNodes
                                    ' The element names tested here are matched exactly, so
                                    ' GameKey and Gamekey are different names.
                                    If oChildNode.Name = "GameKey" Then
                                        .Gamekey = CInt(oChildNode.InnerText)
                                    ElseIf oChildNode.Name = "ClubCode" Then
                                        .ClubCode = oChildNode.InnerText
                                    ElseIf oChildNode.Name = "UniformNumber" Then
                                        .UniformNumber = oChildNode.InnerText

                                    End If
                                Next
                            End With
                            ' As with roster players, participation entries are appended only to
                            ' the first roster.
                            oCollection.GameRosters(0).PlayerParticipationPlayer.Add(oPlayerParticipationPlayer)
                        Next
                    End If
                End If

            Catch ex As Exception
                Trace.WriteLine(ex)
            End Try
            If oCollection Is Nothing Then Return Nothing
            Return oCollection.GameRosters
        End Function

        ''' <summary>
        ''' Interface entry point; the instance only dispatches to the shared parser, and none of
        ''' its own fields are read.
        ''' </summary>
        Private Function FromXml2(xmlStream As Stream) As List(Of GameRoster) Implements IAnywhereObject(Of GameRoster).FromXml
            Return FromXml(xmlStream)
        End Function
    End Class

    <Serializable()>
    <XmlRoot(ElementName:="ArrayOfGameRoster", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
    Public Class GameRosterCollection
        Private _GameRosters As List(Of GameRoster)

        ''' <summary>
        ''' XmlElement on the list property makes each GameRoster a direct child of
        ''' ArrayOfGameRoster, with no extra wrapper around the items.
        ''' </summary>
        <XmlElement(ElementName:="GameRoster", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
        Public Property GameRosters As List(Of GameRoster)
            Get
                Return _GameRosters
            End Get
            Set(value As List(Of GameRoster))
                _GameRosters = value
            End Set
        End Property
    End Class


    <Serializable()>
    <XmlRoot(ElementName:="RosterPlayer", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
    Public Class RosterPlayer
        Implements IAnywhereObject(Of RosterPlayer)


        ''' <summary>
        ''' With no ElementName, XmlSerializer binds this field to an element spelled Gamekey, while
        ''' the manual pass in GameRoster.FromXml reads GameKey.
        ''' </summary>
        <XmlElement()> Public Gamekey As Integer
        <XmlElement()> Public ClubCityName As String
        <XmlElement()> Public Name As String
        <XmlElement()> Public JerseyNumber As String
        <XmlElement()> Public Position As String

        <XmlElement()> Public Status As String

        ''' <summary>
        ''' Deserializes an ArrayOfRosterPlayer document and returns its list; on failure the
        ''' exception is only written to Trace, and the caller sees Nothing.
        ''' </summary>
        Private Shared Function FromXml(ByVal xmlStream As Stream) As List(Of RosterPlayer)
            Dim oCollection As RosterPlayerCollection = Nothing
            Dim xmlSerializer As New XmlSerializer(GetType(RosterPlayerCollection))
            Try
                oCollection = CType(xmlSerializer.Deserialize(xmlStream), RosterPlayerCollection)
            Catch ex As Exception
                Trace.WriteLine(ex)
            End Try
            If oCollection Is Nothing Then Return Nothing
            Return oCollection.RosterPlayers
        End Function

        Private Function FromXml2(xmlStream As Stream) As List(Of RosterPlayer) Implements IAnywhereObject(Of RosterPlayer).FromXml
            Return FromXml(xmlStream)
        End Function

    End Class

    <Serializable()>
    <XmlRoot(ElementName:="ArrayOfRosterPlayer", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
    Public Class RosterPlayerCollection
        Private _RosterPlayers As List(Of RosterPlayer)


        <XmlElement(ElementName:="RosterPlayer", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
        Public Property RosterPlayers As List(Of RosterPlayer)
            Get
                Return _RosterPlayers
            End Get
            Set(value As List(Of RosterPlayer))
                _RosterPlayers = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Has no XmlRoot of its own, so when read through its collection its element name comes from
    ''' that collection's XmlElement attribute; read alone, XmlSerializer would expect a root named
    ''' after the class with no namespace.
    ''' </summary>
    Public Class PlayerParticipationPlayer
        Implements IAnywhereObject(Of PlayerParticipationPlayer)

        <XmlElement()> Public Gamekey As Integer
        <XmlElement()> Public ClubCode As String
        <XmlElement()> Public UniformNumber As String

        Private Shared Function FromXml(xmlStream As Stream) As List(Of PlayerParticipationPlayer)
            Dim oCollection As PlayerParticipationPlayerCollection = Nothing
            Dim xmlSerializer As New XmlSerializer(GetType(PlayerParticipationPlayerCollection))
            Try
                oCollection = CType(xmlSerializer.Deserialize(xmlStream), PlayerParticipationPlayerCollection)
            Catch ex As Exception
                Trace.WriteLine(ex)
            End Try
            If oCollection Is Nothing Then Return Nothing
            Return oCollection.PlayerParticipationPlayers
        End Function

        Private Function FromXml2(xmlStream As Stream) As List(Of PlayerParticipationPlayer) Implements IAnywhereObject(Of PlayerParticipationPlayer).FromXml
            Return FromXml(xmlStream)
        End Function
    End Class

    <Serializable()>
    <XmlRoot(ElementName:="ArrayOfPlayerParticipationPlayer", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
    Public Class PlayerParticipationPlayerCollection
        Private _PlayerParticipationPlayers As List(Of PlayerParticipationPlayer)


        <XmlElement(ElementName:="PlayerParticipationPlayer", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
        Public Property PlayerParticipationPlayers As List(Of PlayerParticipationPlayer)
            Get
                Return _PlayerParticipationPlayers
            End Get
            Set(value As List(Of PlayerParticipationPlayer))
                _PlayerParticipationPlayers = value
            End Set
        End Property
    End Class

    <Serializable()>
    <XmlRoot(ElementName:="Player", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
    Public Class Player
        Implements IAnywhereObject(Of Player)

        <XmlElement()> Public Nickname As String
        <XmlElement()> Public Lastname As String
        <XmlElement()> Public SchoolName As String
        ''' <summary>
        ''' Nullable, so an absent Birthdate element leaves it Nothing; a present element must parse
        ''' as an XML dateTime or the whole deserialization fails.
        ''' </summary>
        <XmlElement()> Public Birthdate As Date?
        <XmlElement()> Public gsisPlayer_id As String

        ''' <summary>
        ''' Same wrapper-then-list pattern as the other entities, using PlayerCollection and its
        ''' Players property.
        ''' </summary>
        Private Shared Function FromXml(ByVal xmlStream As Stream) As List(Of Player)
            Dim oCollection As PlayerCollection = Nothing
            Dim xmlSerializer As New XmlSerializer(GetType(PlayerCollection))
            Try
                oCollection = CType(xmlSerializer.Deserialize(xmlStream), PlayerCollection)
            Catch ex As Exception
                Trace.WriteLine(ex)
            End Try
            If oCollection Is Nothing Then Return Nothing
            Return oCollection.Players
        End Function

        Private Function FromXml2(xmlStream As Stream) As List(Of Player) Implements IAnywhereObject(Of Player).FromXml
            Return FromXml(xmlStream)
        End Function
    End Class

    <Serializable()>
    <XmlRoot(ElementName:="ArrayOfPlayer", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
    Public Class PlayerCollection
        Private _Players As List(Of Player)


        <XmlElement(ElementName:="Player", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
        Public Property Players As List(Of Player)
            Get
                Return _Players
            End Get
            Set(value As List(Of Player))
                _Players = value
            End Set
        End Property
    End Class


    Public Class PlaySearchResult
        Implements IAnywhereObject(Of PlaySearchResult)

        ''' <summary>
        ''' Public fields without attributes still map to elements with the same name, matched
        ''' case-sensitively, so names such as playdescription must match the incoming XML exactly;
        ''' the Integer fields fail deserialization on non-numeric text.
        ''' </summary>
        Public Gamekey As Integer
        Public Playid As String
        Public Sequence As Integer
        Public playdescription As String
        Public videotype As Integer
        Public stplaytypedescription As String
        Public orderby As Integer
        Public club_city_name As String
        Public name As String
        Public playerid As String
        Public position As String
        Public yards As Integer
        Public statid As Integer
        Public Season As String
        Public Season_Type As String
        Public Week As String
        Public ClockTime As String
        Public PrePlayByPlay As String
        Public PossessionTeam As String
        Public Down As String
        Public YardsToGo As String
        Public YardLine As String
        Public Quarter As String
        Public HomeClub As String
        Public VisitClub As String
        Public HomeClubName As String
        Public VisitClubName As String
        Public TimeOfDay As String
        Public GameDate As String
        Public GameStartTime As String
        Public GameStartTimeET As String


        Private Shared Function FromXml(ByVal xmlStream As Stream) As List(Of PlaySearchResult)
            Dim oCollection As PlaySearchResultCollection = Nothing
            Dim xmlSerializer As New XmlSerializer(GetType(PlaySearchResultCollection))
            Try
                oCollection = CType(xmlSerializer.Deserialize(xmlStream), PlaySearchResultCollection)
            Catch ex As Exception
                Trace.WriteLine(ex)
            End Try
            If oCollection Is Nothing Then Return Nothing
            ' The results list lives in the property named Clubs; the element it binds to comes
            ' from the attribute on that property, not from the property's name.
            Return oCollection.Clubs
        End Function

        ''' <summary>
        ''' Public route to the shared parser, also called by the interface implementation below.
        ''' </summary>
        Public Function IAnywhereObject_FromXml(xmlStream As Stream) As List(Of PlaySearchResult)
            Return FromXml(xmlStream)
        End Function

        Private Function FromXml2(xmlStream As Stream) As List(Of PlaySearchResult) Implements IAnywhereObject(Of PlaySearchResult).FromXml
            Return IAnywhereObject_FromXml(xmlStream)
        End Function
    End Class

    <Serializable()>
    <XmlRoot(ElementName:="ArrayOfPlaySearchResult", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
    Public Class PlaySearchResultCollection
        Private _Clubs As List(Of PlaySearchResult)


        ''' <summary>
        ''' Binds each PlaySearchResult element found directly under ArrayOfPlaySearchResult into
        ''' Clubs.
        ''' </summary>
        <XmlElement(ElementName:="PlaySearchResult", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
        Public Property Clubs As List(Of PlaySearchResult)
            Get
                Return _Clubs
            End Get
            Set(value As List(Of PlaySearchResult))
                _Clubs = value
            End Set
        End Property
    End Class
End Namespace
