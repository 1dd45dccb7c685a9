// Stand-in for the cloud MediaOrganizerService's contract: the operations, data contracts and enums that
// CalmeTia's client (MediaOrganizerService/Reference*.vb) calls and reads, with the same names,
// namespaces, actions and SessionMode. Data members the client never reads are left out (all are optional).
using System;
using System.Runtime.Serialization;
using System.ServiceModel;

namespace MediaOrganizerServiceStandIn
{
    [ServiceContract(Name = "IMediaOrganizerService", SessionMode = SessionMode.Required)]
    public interface IMediaOrganizerService
    {
        [OperationContract(Action = "http://tempuri.org/IMediaOrganizerService/MediaPlayListManagerGetMediaPlaylist", ReplyAction = "http://tempuri.org/IMediaOrganizerService/MediaPlayListManagerGetMediaPlaylistResponse")]
        WSMediaItems MediaPlayListManagerGetMediaPlaylist(int mediaItemID);

        [OperationContract(Action = "http://tempuri.org/IMediaOrganizerService/MediaPlayListManagerLoad", ReplyAction = "http://tempuri.org/IMediaOrganizerService/MediaPlayListManagerLoadResponse")]
        WSMediaItems MediaPlayListManagerLoad(string userName);

        [OperationContract(Action = "http://tempuri.org/IMediaOrganizerService/MediaPlayListManagerGetLatestVideos", ReplyAction = "http://tempuri.org/IMediaOrganizerService/MediaPlayListManagerGetLatestVideosResponse")]
        WSMediaItems MediaPlayListManagerGetLatestVideos();

        [OperationContract(Action = "http://tempuri.org/IMediaOrganizerService/LoadMediaItems", ReplyAction = "http://tempuri.org/IMediaOrganizerService/LoadMediaItemsResponse")]
        WSMediaItems LoadMediaItems(int MediaItemID);

        [OperationContract(Action = "http://tempuri.org/IMediaOrganizerService/GetMediaBaseURL", ReplyAction = "http://tempuri.org/IMediaOrganizerService/GetMediaBaseURLResponse")]
        string GetMediaBaseURL();

        [OperationContract(Action = "http://tempuri.org/IMediaOrganizerService/GetMediaBaseURLCollection", ReplyAction = "http://tempuri.org/IMediaOrganizerService/GetMediaBaseURLCollectionResponse")]
        string GetMediaBaseURLCollection();

        [OperationContract(Action = "http://tempuri.org/IMediaOrganizerService/Ping", ReplyAction = "http://tempuri.org/IMediaOrganizerService/PingResponse")]
        string Ping();
    }

    [DataContract(Name = "WSMediaItems", Namespace = "http://schemas.datacontract.org/2004/07/WCFMediaOrganizerService")]
    public class WSMediaItems
    {
        [DataMember] public int Count { get; set; }
        [DataMember] public WSMediaItem[] MediaItems { get; set; }
    }

    [DataContract(Name = "WSMediaItem", Namespace = "http://schemas.datacontract.org/2004/07/WCFMediaOrganizerService")]
    public class WSMediaItem
    {
        [DataMember] public DateTime? CreatedDate { get; set; }
        [DataMember] public DateTime? DeletedDate { get; set; }
        [DataMember] public string Description { get; set; }
        [DataMember] public int Duration { get; set; }
        [DataMember] public double DurationSeconds { get; set; }
        [DataMember] public double FrameRate { get; set; }
        [DataMember] public int GameKey { get; set; }
        [DataMember] public bool HasChildren { get; set; }
        [DataMember] public bool IsSystemPlaylist { get; set; }
        [DataMember] public DateTime? LastModifiedDate { get; set; }
        [DataMember] public WSLeague League { get; set; }
        [DataMember] public int MarkIn { get; set; }
        [DataMember] public int MarkOut { get; set; }
        [DataMember] public int MediaItemID { get; set; }
        [DataMember] public int MediaTypeID { get; set; }
        [DataMember] public string Name { get; set; }
        [DataMember] public Orientation Orientation { get; set; }
        [DataMember] public int? ParentID { get; set; }
        [DataMember] public string PathToRoot { get; set; }
        [DataMember] public int PlayID { get; set; }
        [DataMember] public string RelativePath { get; set; }
        [DataMember] public WSUserAnnotations UserAnnotations { get; set; }
        [DataMember] public VideoSource VideoSource { get; set; }
    }

    [DataContract(Name = "WSLeague", Namespace = "http://schemas.datacontract.org/2004/07/WCFMediaOrganizerService")]
    public class WSLeague
    {
        [DataMember] public int LeagueID { get; set; }
        [DataMember] public string LeagueName { get; set; }
    }

    [DataContract(Name = "WSUserAnnotations", Namespace = "http://schemas.datacontract.org/2004/07/WCFMediaOrganizerService")]
    public class WSUserAnnotations
    {
        [DataMember] public WSUserAnnotation[] Annotations { get; set; }
        [DataMember] public int Count { get; set; }
    }

    [DataContract(Name = "WSUserAnnotation", Namespace = "http://schemas.datacontract.org/2004/07/WCFMediaOrganizerService")]
    public class WSUserAnnotation
    {
        [DataMember] public string AnnotationName { get; set; }
        [DataMember] public string AnnotationValue { get; set; }
        [DataMember] public int MediaItemID { get; set; }
        [DataMember] public int UserAnnotationID { get; set; }
    }

    [DataContract(Name = "VideoSource", Namespace = "http://schemas.datacontract.org/2004/07/JalnoTra")]
    public enum VideoSource
    {
        [EnumMember] None = 0,
        [EnumMember] Scoreboard = 1,
        [EnumMember] SideLine = 2,
        [EnumMember] Endzone = 3,
        [EnumMember] Network = 4,
        [EnumMember] All29 = 5
    }

    [DataContract(Name = "Orientation", Namespace = "http://schemas.datacontract.org/2004/07/JalnoTra")]
    public enum Orientation
    {
        [EnumMember] None = 0,
        [EnumMember] North = 1,
        [EnumMember] South = 2,
        [EnumMember] East = 3,
        [EnumMember] West = 4
    }
}
