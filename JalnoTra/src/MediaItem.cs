using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Resources;
using System.Runtime.Remoting;
using System.Data.SqlClient;
using System.Xml;

namespace JalnoTra
{
	/// <summary>
	/// This is the base media object found in a MediaSegment collection
	/// Media Items can be Plays, practice or Diagrams
	/// </summary>
    public abstract class MediaItem : MarshalByRefObject
    {
        /// <summary>
        /// id stays null until the item is inserted; IsNew depends on that.
        /// </summary>
        protected Nullable<int> id;
        protected string name;
        private string description;
        protected float seqId;
        private MediaPlayList parent;
        private UserAnnotations userAnnotations;
        private Overlays overlays;
        private MediaItemUserAnnotationDefinitions userAnnotationDefinitions;
        private Nullable<int> originalParentID;
        private Nullable<int> parentID;
        /// <summary>
        /// Static cache of resolved original paths, keyed by the first parent ID, shared by all
        /// items and never cleared.
        /// </summary>
        private static Dictionary<int, string> hashOriginalPaths = new Dictionary<int, string>();

        #region Constructors

        public MediaItem() {
        }

        #endregion
        #region Public Methods
        internal virtual void Load(SqlDataReader rdr) {
            id = (int)rdr["MediaItemID"];
            name = rdr["Name"].ToString();
            description = rdr["Description"].ToString();
            seqId = Convert.ToSingle(rdr["SequenceID"]);
            createdBy = MediaPlayListManager.SecurityMgr.Users.FindById(rdr["CreatedBy"]);
            lastModifiedBy = MediaPlayListManager.SecurityMgr.Users.FindById(rdr["ChangedBy"]);
            createdDate = Convert.ToDateTime(rdr["CreatedDate"]);
            lastModifiedDate = Data.GetNullDate(rdr, "ChangedDate");
            deletedDate = Data.GetNullDate(rdr, "DeletedDate");
            originalParentID = Data.GetNullInteger(rdr, "OriginalParentID");
            parentID = Data.GetNullInteger(rdr, "ParentID");
        }
        /// <summary>
        /// This creates empty collections without loading them, for items whose children come from
        /// XML instead of the database.
        /// </summary>
        public void CreateUserAnnotations() {
            if (userAnnotations == null){
                // This throws for a new item, because it needs an ID.
                userAnnotations = new UserAnnotations(id.Value);
            }
        }
        public void CreateOverlays(){
            if (overlays == null) {
                overlays = new Overlays(id.Value);
            }
        }
        public void CreateUserAnnotationDefinitions(){
            if (userAnnotationDefinitions == null) {
                if (id.HasValue) {
                    userAnnotationDefinitions = new MediaItemUserAnnotationDefinitions(id.Value);
                } else {
                    // 0 stands in for the ID of an item that has not been saved yet.
                    userAnnotationDefinitions = new MediaItemUserAnnotationDefinitions(0);
                }
            }
        }
        #region Properties
        /// <summary>
        /// Property returns a unique identifier
        /// </summary>
        public int MediaItemID{
            get {
                // This throws while the item is new.
                return id.Value;
            }
        }

        internal bool IsNew { get { return !id.HasValue; } }

		/// <summary>
		/// Sets the names of the mediaitem.
		/// </summary>			
		public string Name{
			get{
				return name;
			}
			set{
				// Only real changes are saved; if the save fails the old name is put back and the
				// error rethrown.
				if( name != value ){
					string oldValue = name;
					name = value;
					try {
						PropertyChanged( "Name" );
					}
					catch(Exception ex)	{
						name = oldValue;
						throw ex;
					}
				}
			}

		}
		/// <summary>
		/// Sets the description of the mediaitem.
		/// </summary>			
		public string Description{
			get{
				return description;
			}
			set{
				if( description != value ){
					string oldValue = description;
					description = value;
					try {
						PropertyChanged( "Description" );
					}
					catch(Exception ex)	{
						description = oldValue;
						throw ex;
					}
				}
			}

		}
		/// <summary>
		/// The variable seqId is used to order the items within the collection
		/// </summary>			
		internal float SequenceID{
			get{
				return seqId;
			}
			set{
				// Unlike Name, a failed save leaves the new value set.
				if( seqId != value ){
					seqId = value;	
					PropertyChanged("SequenceID");
				}
			}

		}

        /// <summary>
        /// Gets the playlist that holds this item
        /// </summary>
        public MediaPlayList ParentObject {
            get { return parent; }
            // A null value throws; a new parent is taken only when there is none yet or its ID
            // differs.
            internal set {
                if (value == null) {
                    throw new ArgumentNullException();
                }
                if (parent == null) {
                    parent = value;
                } else
                    if (parent.MediaItemID != value.MediaItemID) {
                        parent = value;
                    }
            }
        }
        /// <summary>
        /// Gets the Annotations associated with a MediaItem.
        /// </summary>
        public UserAnnotations UserAnnotations {
            // The first read loads from the database and needs a saved item.
            get {
                if (userAnnotations == null) {
                    userAnnotations = new UserAnnotations(id.Value);
                    userAnnotations.Load();
                }
                return userAnnotations;
            }
        }
        /// <summary>
        /// Create a collection for all the overlays associated with a specific mediaitem.
        /// </summary>
        public Overlays Overlays {
            get {
                if (overlays == null) {
                    overlays = new Overlays(id.Value);
                    overlays.Load();
                }
                return overlays;
            }
        }
        /// <summary>
        /// Create a user annotation definition collection for this mediaitem
        /// </summary>
        public MediaItemUserAnnotationDefinitions UserAnnotationDefinitions {
            get {
                if (userAnnotationDefinitions == null){
                    if (id.HasValue){
                        userAnnotationDefinitions = new MediaItemUserAnnotationDefinitions(id.Value);
                    }else{
                        userAnnotationDefinitions = new MediaItemUserAnnotationDefinitions(0);
                    }
                    userAnnotationDefinitions.Load();
                }
                return userAnnotationDefinitions;
            }
        }

        // record keeping properties
        UserGroup createdBy;
        /// <summary>
        /// Who created the MediaItem
        /// </summary>
        public UserGroup CreatedBy {
            [DebuggerStepThrough()]
            get { return createdBy; }
        }

        DateTime createdDate;
        /// <summary>
        /// Gets the day the item was created
        /// </summary>
        public DateTime CreatedDate {
            get { return createdDate; }
        }

        UserGroup lastModifiedBy;
        /// <summary>
        /// Retrieves the User who last modified this item.
        /// </summary>
        public UserGroup LastModifiedBy {
            get { return lastModifiedBy; }
        }

        DateTime? lastModifiedDate = null;
        /// <summary>
        /// Gets the day the item was last modified.
        /// </summary>
        public DateTime LastModifiedDate {
            // This throws when the item has never been modified.
            get { return lastModifiedDate.Value; }
        }
        DateTime? deletedDate;
        /// <summary>
        /// Sets or returns the deleted time stamp
        /// </summary>
        public DateTime? DeletedDate {
            get { return deletedDate; }
            internal set {
                if (deletedDate != value) {
                    deletedDate = value;
                    PropertyChanged("DeletedDate");
                }
            }
        }
        /// <summary>
        /// Gets or sets the playlist ID that this media item is linked to. This value can be null.
        /// </summary>
        public Nullable<int> ParentID {
            get {
                return parentID;
            }
            set {
                if (parentID != value) {
                    parentID = value;
                    PropertyChanged("ParentID");
                }
            }
        }
        /// <summary>
        /// Holds the playlist ID that this playlist was orignally linked to, if it has been moved to a different playlist
        /// </summary>
        public Nullable<int> OriginalParentID {
            get {
                return originalParentID;
            }
            set {
                if (originalParentID != value) {
                    originalParentID = value;
                    PropertyChanged("OriginalParentID");
                }
            }
        }
        /// <summary>
        /// Navigates up the chain of parent objects if the playlist has been deleted 
        /// and the items moved to new playlist, but returns a value other than empty
        /// only when the object has been moved
        /// </summary>
        public string OriginalParentPath {
            get {
                SqlDataReader rdr;
                Nullable<int> testId;
                string path = "";
                bool hasBeenParent = false;
                int nextId;
                if (OriginalParentID != null) {
                    testId = OriginalParentID;
                    hasBeenParent = true;
                    nextId = testId.Value;
                    // Only walks that start from an original parent are read from or added to the
                    // cache.
                    if (hashOriginalPaths.ContainsKey(nextId)) {
                        return hashOriginalPaths[nextId];
                    }
                } else {
                    testId = parentID;
                    // This throws when both parent IDs are null.
                    nextId = testId.Value;
                }
                while (testId.HasValue && testId != 0) {
                    rdr = Data.LoadMediaItem(testId.Value, -1);

                    if (rdr.Read()) {
                        string itemName = (string)rdr["Name"];
                        object itemOriginalId = rdr["OriginalParentID"];
                        // A NULL ParentID reads as no value.
                        Nullable<int> currentParentId = rdr["ParentID"] as Nullable<int>;
                        if (path == "") {
                            path = itemName;
                        } else {
                            // Names are prefixed with a backslash, so it reads root first; parents
                            // Season then Week 3 give Season\Week 3.
                            path = itemName + "\\" + path;
                        }
                        if (itemOriginalId != DBNull.Value) {
                            testId = (Nullable<int>)itemOriginalId;
                            hasBeenParent = true;
                        } else {
                            testId = currentParentId;
                        }
                        // A ParentID of 0 marks the top; the path is kept only if the walk passed
                        // an original parent.
                        if (currentParentId == 0) {
                            rdr.Close();
                            rdr.Dispose();
                            if (hasBeenParent) {
                                if (!(hashOriginalPaths.ContainsKey(nextId)))
                                    hashOriginalPaths.Add(nextId, path);
                                return path;
                            } else {
                                return "";
                            }
                        }
                    } else {
                        rdr.Close();
                        rdr.Dispose();
                        // A missing record caches an empty path, so later calls return empty as
                        // well.
                        if (!(hashOriginalPaths.ContainsKey(nextId)))
                            hashOriginalPaths.Add(nextId, "");
                        return ""; // likely because the folder was deleted permanently
                    }
                    rdr.Dispose();
                    rdr.Close();
                }
                if (hasBeenParent) {
                    return path;
                } else {
                    return "";
                }
            }
        }
        #endregion
        /// <summary>
        /// Clone the Media Item
        /// </summary>
        /// <returns></returns>
        public virtual MediaItem Clone() {
            // Only the type, name and description are copied; ID, parent and children are not.
            MediaItem mi = MediaPlayList.CreateItem((int)ItemType);
            mi.name = name;
            mi.description = description;
            return mi;
        }
        /// <summary>
        /// Send the mediaiItem to another user
        /// </summary>
        /// <param name="targetUser"></param>
        public void SendTo( UserGroup targetUser, bool bSendAnnotations){
                //Send the MediaItem and user annotations (if they exist) 	
            Data.SendMediaItemToUser(this.MediaItemID, MediaPlayListManager.ThisUser.ID, targetUser.ID, bSendAnnotations);
  
        }
        /// <summary>
        /// A parent must be set before saving, and an item with no ID is inserted while one with an
        /// ID is updated.
        /// </summary>
        internal void Save() {
            if (parent == null) {
                throw new Exception("Parent does not exists");
            }
            if (IsNew) {
                DbInsert();                
            } else {
                DbUpdate();
            }
        }
        /// <summary>
        /// Replaces the child collections with the ones read from XML, and importing overlays saves
        /// each one, so the item must already have an ID.
        /// </summary>
        internal virtual void SaveChildren(XmlNode node) {
            XmlNode annotationNode = node["Annotations"];
            if (annotationNode != null) {
                userAnnotations = new UserAnnotations(MediaItemID);
                userAnnotations.ReadXmlNode(annotationNode);
            }
            XmlNode overlayNode = node["Overlays"];
            if (overlayNode != null) {
                overlays = new Overlays(MediaItemID);
                overlays.ReadXmlNode(overlayNode);
            }
            XmlNode annotationDefNode = node["AnnotationDefinitions"];
            if (annotationDefNode != null) {
                userAnnotationDefinitions = new MediaItemUserAnnotationDefinitions(MediaItemID);
                userAnnotationDefinitions.ReadXmlNode(annotationDefNode);
            }
        }
        #endregion
        #region private and protected methods
        /// <summary>
        /// calls the inserts or update sql for a save operation
        /// </summary>
        protected abstract void DbInsert();
        /// <summary>
        /// calls the inserts or update sql for a save operation
        /// </summary>
        protected abstract void DbUpdate();

        #endregion

        #region Internal Methods
        /// <summary>
        /// A new item is not written here; changes reach the database only when Save inserts it.
        /// </summary>
        internal void PropertyChanged( string propertyName ) {
            //This calls an update if the item already exists
            if (!IsNew) {
                DbUpdate();
            }
        }
        /// <summary>
        /// The whole item goes out as one element named after its concrete type, with the id
        /// attribute only when the item is saved.
        /// </summary>
        internal void ExportToXml(XmlWriter xml)
        {
                xml.WriteStartElement( this.GetType().Name );
                if (id.HasValue) {
                    xml.WriteAttributeString( "id", id.ToString() );
                }
                xml.WriteElementString("Name", name );
                xml.WriteElementString("Description", description );
                xml.WriteElementString("SequenceID", seqId.ToString() );
                // These getters load from the database on first use, so exporting an unsaved item
                // throws.
                this.UserAnnotations.WriteXml(xml);
                this.Overlays.WriteXml(xml);
                WriteXml(xml);
                xml.WriteEndElement();
        }
        internal virtual void WriteXml(XmlWriter xml) { }
        /// <summary>
        /// Import sets the creator to the current user and today's date and leaves the ID null, so
        /// the item is saved as new.
        /// </summary>
        internal virtual void ReadXmlNode(XmlNode node) {
            name = node["Name"].InnerText;
            description = node["Description"].InnerText;
            seqId = float.Parse(node["SequenceID"].InnerText);
            createdBy = MediaPlayListManager.ThisUser;
            createdDate = DateTime.Today;
            lastModifiedBy = null;
            lastModifiedDate = null;
        }
        /// <summary>
        /// Rebuilds the chain of deleted playlists under their surviving ancestor and returns the
        /// ID of the new playlist, or -1 if the start record is gone.
        /// </summary>
        internal int CreateOriginalParentPlaylists(MediaPlayList oPlaylist, ref int refreshPlaylistID) {

            SqlDataReader rdr;
            int retVal = -1;
            //We are doing the search on the original parent ID if we have one
            if (oPlaylist.OriginalParentID != null) {
                rdr = Data.LoadMediaItem(oPlaylist.OriginalParentID.Value, -1);
            } else {
                rdr = Data.LoadMediaItem(oPlaylist.parentID.Value, -1);
            }
            if (rdr.Read()) {
                MediaPlayList newMediaPlaylist = new MediaPlayList();
                newMediaPlaylist.Load(rdr);
                rdr.Close();
                if (newMediaPlaylist.OriginalParentID != null) {
                    // The original parent is rebuilt first by recursion, and the new playlist is
                    // then placed under it.
                    rdr = Data.LoadMediaItem(CreateOriginalParentPlaylists(newMediaPlaylist,
                        ref retVal), -1);
                    if (rdr.Read()) {
                        newMediaPlaylist = new MediaPlayList();
                        newMediaPlaylist.Load(rdr);
                    }
                    rdr.Close();
                }
                //Create a new MediaPlayList
                MediaPlayList mPlaylist = new MediaPlayList();
                mPlaylist.Name = oPlaylist.Name;
                mPlaylist.Description = oPlaylist.Description;
                mPlaylist.InheritPermissions = true;
                newMediaPlaylist.MediaItems.Add(mPlaylist);
                // refreshPlaylistID becomes the top-most playlist that was rebuilt, so the caller
                // can refresh from there.
                if (retVal != -1) {
                    refreshPlaylistID = retVal;
                } else {
                    refreshPlaylistID = newMediaPlaylist.MediaItemID;
                }
                return mPlaylist.MediaItemID;
            } else {
                rdr.Close();
                return -1;
            }


        }
        /// <summary>
        /// non loadable property that provides a description of the type. for example, for MediaSegment, it is Plays.
        /// </summary>
        internal abstract MediaType ItemType { get; }

        public override string ToString() {
            return name;
        }
        #endregion
        // overrides for the dictionary so that object comparison works for dictionary content
        public override int GetHashCode() {
            return id.HasValue ? id.Value : base.GetHashCode();
        }
        public override bool Equals(object obj) {
            // Unsaved items are equal only to themselves.
            if (obj == null) {
                return false;
            }
            MediaItem other = obj as MediaItem;
            if (IsNew || (other != null && other.IsNew)) {
                return ReferenceEquals(obj, this);
            }
            return (obj.GetHashCode() == this.GetHashCode());
        }
    }
}
