/*
 * Acts as a session entry point that looks up a user by name and loads that user's root playlist
 * with its first level of children. The current user, security manager, leagues and annotation
 * definitions are static, so every manager in the process shares them, and the most recently
 * loaded user is the one MediaPlayList uses for all its database calls. Setting ConnectionString
 * configures the Data layer and checks the database version.
 */
using System;
using System.Collections.Generic;
using System.Security.Cryptography;
using System.Data.SqlClient;
using System.Runtime.InteropServices;

namespace JalnoTra
{
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [Guid("D04E4C52-EBD9-4d24-8498-F6385447974F")]
    public class MediaPlayListManager : MarshalByRefObject
    {
        private MediaPlayList root = null;

        /// <summary>
        /// Set by the user-name constructor and by Load, and read by MediaPlayList through
        /// ThisUser. Loading a second user therefore replaces the user for every manager and
        /// playlist in the process.
        /// </summary>
        static UserGroup currentUser;

        private static Dictionary<string, MediaPlayListManager> playListColl = new Dictionary<string, MediaPlayListManager>();


        private static readonly object sync = new object();
        private static readonly SecurityManager sManager = new SecurityManager();
        private static readonly Leagues leagues = new Leagues();
        private static readonly UserAnnotationDefinitions uaDefinitions = new UserAnnotationDefinitions();

        /// <summary>
        /// Returning null gives this remoted object an unlimited lease, so it is not disconnected
        /// when a lease expires.
        /// </summary>
        public override object InitializeLifetimeService()
        {
            return null;
        }

        public MediaPlayList Root
        {
            [System.Diagnostics.DebuggerStepThrough]
            get { return this.root; }
        }

        #region Database verification

        /// <summary>
        /// The order of steps is required: the connection string must be set before error codes are
        /// loaded and before the version is queried. Both versions are parsed as integers, so a
        /// lower database version throws and a non-numeric value throws FormatException.
        /// </summary>
        public string ConnectionString
        {
            set
            {
                Data.ConnectionString = value;
                Data.LoadErrorCodes();

                string strDBVersion;
                string strRequiredVersion = "20100714";
                strDBVersion = GetDatabaseVersion();
                if (Convert.ToInt32(strDBVersion) < Convert.ToInt32(strRequiredVersion))
                {
                    throw new Exception("Database version mismatch.  Current database version = " + strDBVersion +
                        ". Expected minimum database version = " + strRequiredVersion);
                }

                

            }
        }

        /// <summary>
        /// Probes for the feature by calling an update with -1 arguments; any exception counts as
        /// the feature being absent.
        /// </summary>
        public static bool HasAnnotationFeature
        {


            get
            {
                bool blnHasAnnotationFeature = true;
                try
                {
                    Data.UpdateMediaItemUserAnnotationDefinitionOrder(-1, -1);
                }
                catch (Exception)
                {
                    blnHasAnnotationFeature = false;
                }
                return blnHasAnnotationFeature;
            }
        }
        #endregion
        internal static UserGroup ThisUser
        {
            get { return currentUser; }
        }

        public UserGroup CurrentUser
        {
            get { return currentUser; }
        }

        public SecurityManager SecurityManager
        {
            get { return sManager; }
        }

        internal static SecurityManager SecurityMgr
        {
            get { return sManager; }
        }

        public Leagues Leagues
        {
            get { return leagues; }
        }

        /// <summary>
        /// Loads when the shared collection is empty, so an empty definitions table is queried
        /// again on every access.
        /// </summary>
        public UserAnnotationDefinitions UADefinitions
        {
            get 
            {
                if (uaDefinitions.Count == 0)
                    uaDefinitions.Load(); 
                return uaDefinitions; 
            }
        }

        internal static Leagues LeaguesColl
        {
            get { return leagues; }
        }


        public static string GetDatabaseVersion()
        {
            SqlDataReader sdr = Data.GetDatabaseVersion();
            sdr.Read();
            string version = (string) sdr["Version_ID"];
            sdr.Close();

            return version;
        }

        #region Public methods

        public MediaPlayListManager() { }

        /// <summary>
        /// Resolves the name to a UserGroupID, then reads the first row returned for a null parent
        /// as the root playlist and loads its children.
        /// </summary>
        public MediaPlayListManager(string userName)
        {
            currentUser = new UserGroup();
            currentUser.Name = userName;
            SqlDataReader sdr = Data.GetUserInfo(null, userName);
            sdr.Read();
            currentUser.Load((int)sdr["UserGroupID"]);
            sdr.Close();

            root = new MediaPlayList();
            sdr = Data.GetMediaItems(null, currentUser.ID);
            sdr.Read();
            root.Load(sdr);
            sdr.Close();
            root.LoadMediaItems();
        }

        public void Load(string userName)
        {
            currentUser = new UserGroup();
            currentUser.Load(userName);

            root = new MediaPlayList();
            SqlDataReader sdr = Data.GetMediaItems(null, currentUser.ID);
            sdr.Read();
            root.Load(sdr);
            sdr.Close();
            root.LoadMediaItems();
        }

        /// <summary>
        /// Returns null when the row is not a playlist; the returned playlist's children are not
        /// loaded until they are first accessed.
        /// </summary>
        public MediaPlayList GetMediaPlaylist(int MediaItemID)
        {
            SqlDataReader sdr = Data.LoadMediaItem(MediaItemID, currentUser.ID);
            sdr.Read();

            if ((MediaType)sdr["MediaTypeID"] != MediaType.PlayList)
            {
                sdr.Close();
                return null;
            }

            MediaPlayList Playlist = new MediaPlayList();
            Playlist.Load(sdr);
            sdr.Close();

            return Playlist;
        }


        #endregion

    }
}
