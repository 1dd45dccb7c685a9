Option Strict On
Option Explicit On

Namespace MediaOrganizerService

    ''' <summary>
    ''' The list reply of the media organizer service (playlists, latest videos, media items), in
    ''' the shape of WSPlayRates and WSLeagues: Count and the items.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="WSMediaItems", [Namespace]:="http://schemas.datacontract.org/2004/07/WCFMediaOrganizerService"),  _
     System.SerializableAttribute()>  _
    Public Class WSMediaItems
        Implements System.Runtime.Serialization.IExtensibleDataObject

        <System.ComponentModel.BrowsableAttribute(False)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Count() As Integer

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MediaItems() As WSMediaItem()
    End Class
End Namespace
