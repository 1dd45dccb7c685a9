// Stand-in for the cloud MediaOrganizerService: serves the contract of Contract.cs from JalnoTra's
// MediaPlayListManager over the database (the SQL Server stand-in), one manager per client session.
using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using JalnoTra;

namespace MediaOrganizerServiceStandIn
{
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.PerSession, IncludeExceptionDetailInFaults = true)]
    public class MediaOrganizerService : IMediaOrganizerService
    {
        /// <summary>Comma-separated base URLs of the cloud media store (GetMediaBaseURLCollection).</summary>
        internal static string MediaBaseURLCollection;

        const int LatestVideosCount = 20;

        readonly MediaPlayListManager manager = new MediaPlayListManager();

        /// <summary>
        /// Serves the contract at address (net.tcp://...). The contract requires sessions: of Mono's
        /// bindings only net.tcp gives them (basicHttpBinding has none, wsHttpBinding's are not implemented).
        /// </summary>
        public static ServiceHost Open(string address)
        {
            var host = new ServiceHost(typeof(MediaOrganizerService));
            host.AddServiceEndpoint(typeof(IMediaOrganizerService), new NetTcpBinding(SecurityMode.None), address);
            host.Open();
            return host;
        }

        /// <summary>The playlists and items under the user's root playlist.</summary>
        public WSMediaItems MediaPlayListManagerLoad(string userName)
        {
            manager.Load(userName);
            return ToWS(manager.Root.MediaItems.Cast<MediaItem>());
        }

        public WSMediaItems MediaPlayListManagerGetMediaPlaylist(int mediaItemID)
        {
            return ToWS(manager.GetMediaPlaylist(mediaItemID).MediaItems.Cast<MediaItem>());
        }

        public WSMediaItems LoadMediaItems(int MediaItemID)
        {
            return ToWS(manager.GetMediaPlaylist(MediaItemID).MediaItems.Cast<MediaItem>());
        }

        /// <summary>The user's most recently changed clips and plays, outside the system playlists (recycle bin).</summary>
        public WSMediaItems MediaPlayListManagerGetLatestVideos()
        {
            var clips = new List<MediaItem>();
            CollectClips(manager.Root, clips);
            return ToWS(clips.OrderByDescending(item => LastModified(item) ?? item.CreatedDate).Take(LatestVideosCount));
        }

        public string GetMediaBaseURL()
        {
            return MediaBaseURLCollection.Split(',')[0];
        }

        public string GetMediaBaseURLCollection()
        {
            return MediaBaseURLCollection;
        }

        public string Ping()
        {
            return "Pong";
        }

        static void CollectClips(MediaPlayList playlist, List<MediaItem> clips)
        {
            foreach (MediaItem item in playlist.MediaItems)
            {
                var child = item as MediaPlayList;
                if (child == null) clips.Add(item);
                else if (!child.IsSystemPlaylist) CollectClips(child, clips);
            }
        }

        static DateTime? LastModified(MediaItem item)
        {
            // JalnoTra's LastModifiedDate throws for an item that was never changed.
            try { return item.LastModifiedDate; }
            catch (InvalidOperationException) { return null; }
        }

        WSMediaItems ToWS(IEnumerable<MediaItem> items)
        {
            var list = items.Select(ToWS).ToArray();
            return new WSMediaItems { Count = list.Length, MediaItems = list };
        }

        WSMediaItem ToWS(MediaItem item)
        {
            var annotations = item.UserAnnotations.Annotations.Values.Cast<UserAnnotation>().OrderBy(a => a.ID)
                .Select(a => new WSUserAnnotation { UserAnnotationID = a.ID, AnnotationName = a.AnnotationName, AnnotationValue = a.Value, MediaItemID = item.MediaItemID })
                .ToArray();
            var ws = new WSMediaItem
            {
                MediaItemID = item.MediaItemID,
                Name = item.Name,
                Description = item.Description,
                ParentID = item.ParentID,
                CreatedDate = item.CreatedDate,
                LastModifiedDate = LastModified(item),
                DeletedDate = item.DeletedDate,
                // The root's own path is empty (GetPlaylistPath would look past it for a parent).
                PathToRoot = item.ParentID == manager.Root.MediaItemID ? "" : item.ParentObject.GetPlaylistPath(),
                UserAnnotations = new WSUserAnnotations { Count = annotations.Length, Annotations = annotations },
            };
            var playlist = item as MediaPlayList;
            if (playlist != null)
            {
                ws.MediaTypeID = (int)MediaType.PlayList;
                ws.HasChildren = playlist.HasChildren;
                ws.IsSystemPlaylist = playlist.IsSystemPlaylist;
                return ws;
            }
            var clip = (VideoClip)item;
            ws.MediaTypeID = (int)(item is Play ? MediaType.Play : MediaType.VideoClip);
            // The cloud keeps a clip's file under its relative path without the extension; the client adds the
            // extension it finds in the store (.mp4, .mpg, ...) to fetch it.
            ws.RelativePath = System.IO.Path.ChangeExtension(clip.RelativePath, null);
            ws.MarkIn = clip.MarkIn;
            ws.MarkOut = clip.MarkOut;
            ws.Duration = clip.Duration;
            ws.DurationSeconds = clip.DurationSeconds;
            ws.FrameRate = clip.FrameRate;
            ws.Orientation = (Orientation)clip.Orientation;
            // The service's VideoSource has no Endzone2.
            ws.VideoSource = clip.VideoSource == JalnoTra.VideoSource.Endzone2 ? VideoSource.Endzone : (VideoSource)clip.VideoSource;
            var play = item as Play;
            if (play != null)
            {
                ws.GameKey = play.GameKey;
                ws.PlayID = play.PlayID;
                if (play.League != null) ws.League = new WSLeague { LeagueID = play.League.LeagueID, LeagueName = play.League.LeagueName };
            }
            return ws;
        }
    }
}
