Option Strict On
Option Explicit On


Namespace MediaOrganizerService
    
    ''' <summary>
    ''' The contract Name and Namespace must match the service's data contract exactly, or values
    ''' will not deserialize.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="NewItemLocation", [Namespace]:="http://schemas.datacontract.org/2004/07/JalnoTra")>  _
    Public Enum NewItemLocation
        
        ''' <summary>
        ''' EnumMember without a Value serializes the member name, so renaming a member changes what
        ''' goes on the wire.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Before = 0
        
        ''' <summary>
        ''' MediaPlayListMoveHere takes this enum as its location argument, alongside
        ''' AdjacentItemID. Before and After are its only two defined values.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        After = 1
    End Enum
    
    ''' <summary>
    ''' The wire name "Enum.Rights" differs from the Visual Basic name, which cannot contain a dot.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Enum.Rights", [Namespace]:="http://schemas.datacontract.org/2004/07/JalnoTra")>  _
    Public Enum EnumRights
        
        ''' <summary>
        ''' Zero is the default of any enum, so a field of this type that is never assigned goes out
        ''' as NotSet.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        NotSet = 0
        
        ''' <summary>
        ''' The number 1 does not travel. The message carries the name "Allow", so the service must
        ''' have a member spelled exactly that way.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Allow = 1
        
        ''' <summary>
        ''' A value with no member, such as 3, cannot be written by the data contract serializer,
        ''' and the send fails with an exception.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Deny = 2
    End Enum
    
    ''' <summary>
    ''' Numbering differs from CameraSourceId: Scoreboard is 1 here but 5 there, so a value cannot
    ''' be cast from one enum to the other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="VideoSource", [Namespace]:="http://schemas.datacontract.org/2004/07/JalnoTra")>  _
    Public Enum VideoSource
        
        ''' <summary>
        ''' None is the zero default, so an unassigned VideoSource field is sent as None.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        None = 0
        
        ''' <summary>
        ''' Both this enum and CameraSourceId have a member named Scoreboard, so a match by name
        ''' works here even though the numbers differ.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Scoreboard = 1
        
        ''' <summary>
        ''' CameraSourceId spells this member Sideline with a lower-case l, so a case-sensitive name
        ''' match between the two enums fails for SideLine.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        SideLine = 2
        
        ''' <summary>
        ''' The same case mismatch applies here: Endzone here against EndZone in CameraSourceId.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Endzone = 3
        
        ''' <summary>
        ''' CameraSourceId has no Network member. Its value 4 is EndZone, so a numeric cast would
        ''' silently turn Network into EndZone.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Network = 4
        
        ''' <summary>
        ''' In CameraSourceId, All29 is 2 and 5 is Scoreboard, so casting this value across would
        ''' produce Scoreboard.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        All29 = 5
    End Enum
    
    ''' <summary>
    ''' The contract Name matches the Visual Basic name here, unlike EnumRights, and it shares the
    ''' JalnoTra namespace with the other enums.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Orientation", [Namespace]:="http://schemas.datacontract.org/2004/07/JalnoTra")>  _
    Public Enum Orientation
        
        ''' <summary>
        ''' None is the zero default, so an unset Orientation serializes as None and not as a
        ''' direction.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        None = 0
        
        ''' <summary>
        ''' The directions run 1 to 4 with no gaps, so every Integer from 0 to 4 names a member and
        ''' any other number does not.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        North = 1
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        South = 2
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        East = 3
        
        ''' <summary>
        ''' West is the highest defined value. Anything larger has no member and cannot be
        ''' serialized.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        West = 4
    End Enum
    
    ''' <summary>
    ''' SessionMode.Required means the configured binding must support sessions. A binding that
    ''' cannot will fail when the channel is built.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="MediaOrganizerService.IMediaOrganizerService", SessionMode:=System.ServiceModel.SessionMode.Required)>  _
    Public Interface IMediaOrganizerService
        
        ''' <summary>
        ''' Action strings must match the service's exactly, including the "Autenticated" spelling.
        ''' Changing the spelling here breaks message dispatch.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IMediaOrganizerService/IsAutenticated", ReplyAction:="http://tempuri.org/IMediaOrganizerService/IsAutenticatedResponse")>  _
        Function IsAutenticated() As Boolean
        
        ''' <summary>
        ''' The literal is split with &amp; _ only to wrap the line. The joined string is what must
        ''' match.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IMediaOrganizerService/MediaPlayListManagerGetMediaPlaylist", ReplyAction:="http://tempuri.org/IMediaOrganizerService/MediaPlayListManagerGetMediaPlaylistRes"& _ 
            "ponse")>  _
        Function MediaPlayListManagerGetMediaPlaylist(ByVal mediaItemID As Integer) As Global.CalmeTia.MediaOrganizerService.WSMediaItems
        
        ''' <summary>
        ''' This call, SecurityManagerLoadCurrentUser and GetCurrentUserGroup all return
        ''' WSUserGroup, but each has its own Action, so the service is free to answer them
        ''' differently.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IMediaOrganizerService/MediaPlayListManagerGetCurrentUser", ReplyAction:="http://tempuri.org/IMediaOrganizerService/MediaPlayListManagerGetCurrentUserRespo"& _ 
            "nse")>  _
        Function MediaPlayListManagerGetCurrentUser() As Global.CalmeTia.MediaOrganizerService.WSUserGroup
        
        ''' <summary>
        ''' This loader takes a user name, where the others take an Integer id or nothing. The
        ''' result is the same WSMediaItems wrapper.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IMediaOrganizerService/MediaPlayListManagerLoad", ReplyAction:="http://tempuri.org/IMediaOrganizerService/MediaPlayListManagerLoadResponse")>  _
        Function MediaPlayListManagerLoad(ByVal userName As String) As Global.CalmeTia.MediaOrganizerService.WSMediaItems
        
        ''' <summary>
        ''' No argument is sent, so the result can depend only on the service side, such as the
        ''' session the contract requires.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IMediaOrganizerService/MediaPlayListManagerGetRoot", ReplyAction:="http://tempuri.org/IMediaOrganizerService/MediaPlayListManagerGetRootResponse")>  _
        Function MediaPlayListManagerGetRoot() As Global.CalmeTia.MediaOrganizerService.WSMediaItems
        
        ''' <summary>
        ''' The result is a WSLeagues wrapper, not WSMediaItems. A single league comes from
        ''' LeaguesFindById as WSLeague.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IMediaOrganizerService/MediaPlayListManagerGetLeagues", ReplyAction:="http://tempuri.org/IMediaOrganizerService/MediaPlayListManagerGetLeaguesRespon"& _ 
            "se")>  _
        Function MediaPlayListManagerGetLeagues() As Global.CalmeTia.MediaOrganizerService.WSLeagues
        
        ''' <summary>
        ''' No argument is sent, so what counts as latest is decided by the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IMediaOrganizerService/MediaPlayListManagerGetLatestVideos", ReplyAction:="http://tempuri.org/IMediaOrganizerService/MediaPlayListManagerGetLatestVideosRe"& _ 
            "sponse")>  _
        Function MediaPlayListManagerGetLatestVideos() As Global.CalmeTia.MediaOrganizerService.WSMediaItems
        
        ''' <summary>
        ''' Parameter names become element names in the request message. MediaItemID here and
        ''' mediaItemID on MediaPlayListManagerGetMediaPlaylist must keep their exact spelling and
        ''' case.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IMediaOrganizerService/LoadMediaItems", ReplyAction:="http://tempuri.org/IMediaOrganizerService/LoadMediaItemsResponse")>  _
        Function LoadMediaItems(ByVal MediaItemID As Integer) As Global.CalmeTia.MediaOrganizerService.WSMediaItems
        
        ''' <summary>
        ''' bucketList is one String. How several buckets are packed into it is fixed by the
        ''' service, not by this contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IMediaOrganizerService/GetBucketPlayLists", ReplyAction:="http://tempuri.org/IMediaOrganizerService/GetBucketPlayListsResponse")>  _
        Function GetBucketPlayLists(ByVal bucketList As String) As Global.CalmeTia.MediaOrganizerService.WSMediaItems
        
        ''' <summary>
        ''' The call takes nothing and returns an Integer to which the contract gives no meaning.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IMediaOrganizerService/MediaPlayListRestore", ReplyAction:="http://tempuri.org/IMediaOrganizerService/MediaPlayListRestoreResponse")>  _
        Function MediaPlayListRestore() As Integer
        
        ''' <summary>
        ''' Although this is a Sub, it declares a ReplyAction, so it is request-reply: the caller
        ''' waits for the reply, and a service fault comes back as an exception. The four Integer
        ''' ids are positional and easy to swap by mistake.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IMediaOrganizerService/MediaPlayListMoveHere", ReplyAction:="http://tempuri.org/IMediaOrganizerService/MediaPlayListMoveHereResponse")>  _
        Sub MediaPlayListMoveHere(ByVal ItemToMoveID As Integer, ByVal TargetParentID As Integer, ByVal SourceParentItemID As Integer, ByVal AdjacentItemID As Integer, ByVal location As Global.CalmeTia.MediaOrganizerService.NewItemLocation)
        
        ''' <summary>
        ''' No argument is sent, so which playlists get sorted is decided on the service side.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IMediaOrganizerService/MediaPlayListSortChildPlaylists", ReplyAction:="http://tempuri.org/IMediaOrganizerService/MediaPlayListSortChildPlaylistsRespon"& _ 
            "se")>  _
        Sub MediaPlayListSortChildPlaylists()
        
        ''' <summary>
        ''' Like MoveHere, this is request-reply despite returning nothing. The parameter name
        ''' bCopyAnnotations is also an element name on the wire.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IMediaOrganizerService/MediaPlayListCopyHere", ReplyAction:="http://tempuri.org/IMediaOrganizerService/MediaPlayListCopyHereResponse")>  _
        Sub MediaPlayListCopyHere(ByVal ItemToCopyID As Integer, ByVal TargetParentID As Integer, ByVal SourceParentItemID As Integer, ByVal bCopyAnnotations As Boolean)
        
        ''' <summary>
        ''' The call returns a single WSLeague for one Integer id.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IMediaOrganizerService/LeaguesFindById", ReplyAction:="http://tempuri.org/IMediaOrganizerService/LeaguesFindByIdResponse")>  _
        Function LeaguesFindById(ByVal id As Integer) As Global.CalmeTia.MediaOrganizerService.WSLeague
        
        ''' <summary>
        ''' Unlike the other media item calls, this returns a plain array of WSMediaItem rather than
        ''' a WSMediaItems.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IMediaOrganizerService/GetGameMediaItems", ReplyAction:="http://tempuri.org/IMediaOrganizerService/GetGameMediaItemsResponse")>  _
        Function GetGameMediaItems(ByVal gameKey As Integer, ByVal playId As Integer) As Global.CalmeTia.MediaOrganizerService.WSMediaItem()
        
        ''' <summary>
        ''' Its Action and ReplyAction are separate from GetCurrentUserGroup, though the return type
        ''' is the same.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IMediaOrganizerService/SecurityManagerLoadCurrentUser", ReplyAction:="http://tempuri.org/IMediaOrganizerService/SecurityManagerLoadCurrentUserResponse")>  _
        Function SecurityManagerLoadCurrentUser() As Global.CalmeTia.MediaOrganizerService.WSUserGroup
        
        ''' <summary>
        ''' The return type is shared with the two other current-user calls. Only the Action strings
        ''' tell the operations apart.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IMediaOrganizerService/GetCurrentUserGroup", ReplyAction:="http://tempuri.org/IMediaOrganizerService/GetCurrentUserGroupResponse")>  _
        Function GetCurrentUserGroup() As Global.CalmeTia.MediaOrganizerService.WSUserGroup
        
        ''' <summary>
        ''' The call returns one String, with no argument to choose among several bases.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IMediaOrganizerService/GetMediaBaseURL", ReplyAction:="http://tempuri.org/IMediaOrganizerService/GetMediaBaseURLResponse")>  _
        Function GetMediaBaseURL() As String
        
        ''' <summary>
        ''' Despite the name, this returns a single String rather than an array, so any list inside
        ''' it is packed into text by the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IMediaOrganizerService/GetMediaBaseURLCollection", ReplyAction:="http://tempuri.org/IMediaOrganizerService/GetMediaBaseURLCollectionResponse")>  _
        Function GetMediaBaseURLCollection() As String
        
        ''' <summary>
        ''' Ping sends nothing. A reply shows the channel and its session still work, and a broken
        ''' channel makes the call throw instead of returning.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IMediaOrganizerService/Ping", ReplyAction:="http://tempuri.org/IMediaOrganizerService/PingResponse")>  _
        Function Ping() As String
    End Interface
    
End Namespace
