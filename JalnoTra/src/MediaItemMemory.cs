/*
 * Holds one media item in memory as the abstract base for concrete item kinds. Load fills its
 * fields from a database row and ReadXmlNode fills them from XML. ExportToXml writes them back
 * out, together with the item's annotations and whatever a subclass adds in WriteXml. Setters on
 * tracked properties store the new value and then call PropertyChanged; Name and Description put
 * the old value back if that call throws. Save needs ParentObject to be set first, then picks
 * DbInsert or DbUpdate by whether an id exists. OriginalParentPath walks up the stored parent
 * chain, with one database read per level, to build a backslash-separated folder path.
 */
using System;
using System.Data.SqlClient;
using System.Xml;

namespace JalnoTra
{
    /// <summary>
    /// Summary description for MediaItemMemory.
    /// </summary>
    public abstract class MediaItemMemory : MarshalByRefObject
    {
        /// <summary>
        /// Null until the item has an id; IsNew tests this, and the MediaItemID getter throws
        /// InvalidOperationException while it is null.
        /// </summary>
        protected int? id;
        protected string name;
        string description;
        /// <summary>
        /// Float sort position; ExportToXml and ReadXmlNode format and parse it with the current
        /// culture.
        /// </summary>
        protected float seqId;

        /// <summary>
        /// Set only through ParentObject; Save throws while it is null.
        /// </summary>
        MediaPlayListMemory parent;

        /// <summary>
        /// Created on first need by CreateUserAnnotations or the UserAnnotationsMemory getter, and
        /// replaced outright by SaveChildren.
        /// </summary>
        UserAnnotationsMemory userAnnotationsMemory;
        OverlaysMemory overlaysMemory;

        UserGroup createdBy;
        DateTime createdDate;
        UserGroup lastModifiedBy;
        /// <summary>
        /// Holds no value after ReadXmlNode or when the row gives none, and LastModifiedDate throws
        /// in that state.
        /// </summary>
        DateTime? lastModifiedDate;
        DateTime? deletedDate;

        /// <summary>
        /// When set, OriginalParentPath starts its walk from this id instead of from parentID.
        /// </summary>
        int? originalParentID;
        int? parentID;


        internal abstract MediaType ItemType { get; }

        protected abstract void DbInsert();
        protected abstract void DbUpdate();

        public MediaItemMemory()
        {
        }

        /// <summary>
        /// Expects a reader already positioned on a row that has these columns; the cast of
        /// MediaItemID throws if that column is not an int.
        /// </summary>
        internal virtual void Load(SqlDataReader rdr)
        {
            id = (int)rdr["MediaItemID"];
            // ToString turns a DBNull Name or Description into an empty string rather than
            // throwing.
            name = rdr["Name"].ToString();
            description = rdr["Description"].ToString();

            seqId = Convert.ToSingle(rdr["SequenceID"]);


            // The raw column values are passed to FindById as read, without conversion.
            createdBy = MediaPlayListManager.SecurityMgr.Users.FindById(rdr["CreatedBy"]);
            lastModifiedBy = MediaPlayListManager.SecurityMgr.Users.FindById(rdr["ChangedBy"]);
            createdDate = Convert.ToDateTime(rdr["CreatedDate"]);
            lastModifiedDate = Data.GetNullDate(rdr, "ChangedDate");

            deletedDate = Data.GetNullDate(rdr, "DeletedDate");

            originalParentID = Data.GetNullInteger(rdr, "OriginalParentID");
            parentID = Data.GetNullInteger(rdr, "ParentID");
        }

        /// <summary>
        /// Uses the item's own id, so it throws for a new item; if any store already exists,
        /// whether made here or by the getter with id 0, it is kept.
        /// </summary>
        public void CreateUserAnnotations()
        {
            if (userAnnotationsMemory == null)
            {
                userAnnotationsMemory = new UserAnnotationsMemory(id.Value);
            }
        }


        public int MediaItemID
        {
            get { return id.Value; }
            set { id = value; }
        }

        internal bool IsNew
        {
            get { return !id.HasValue; }
        }

        public string Name
        {
            get { return name; }
            // Assign first, then notify. If PropertyChanged throws, the previous name is restored
            // before rethrowing, so the field never keeps a value whose notification failed.
            set
            {
                if (name != value)
                {
                    var old = name;
                    name = value;
                    try
                    {
                        PropertyChanged("Name");
                    }
                    catch (Exception ex)
                    {
                        name = old;
                        throw ex;
                    }
                }
            }
        }

        public string Description
        {
            get { return description; }
            // Same restore-on-failure pattern as Name.
            set
            {
                if (description != value)
                {
                    var old = description;
                    description = value;
                    try
                    {
                        PropertyChanged("Description");
                    }
                    catch (Exception ex)
                    {
                        description = old;
                        throw ex;
                    }
                }
            }
        }

        internal float SequenceID
        {
            get { return seqId; }
            // Unlike Name, a throwing PropertyChanged leaves the new value in place here.
            set
            {
                if (seqId != value)
                {
                    seqId = value;
                    PropertyChanged("SequenceID");
                }
            }
        }

        public MediaPlayListMemory ParentObject
        {
            get { return parent; }
            // Null throws ArgumentNullException. The first parent is taken as given. Later, a new
            // parent replaces the current one only when its MediaItemID differs, and that
            // comparison reads MediaItemID on both objects, so it throws if either has no id.
            internal set
            {
                if (value == null)
                {
                    throw new ArgumentNullException();
                }
                else
                {
                    if (parent == null)
                    {
                        parent = value;
                    }
                    else if (parent.MediaItemID != value.MediaItemID)
                    {
                        parent = value;
                        return;
                    }
                }
            }
        }

        public UserAnnotationsMemory UserAnnotationsMemory
        {
            // Created on first read with id 0, not this item's id; calling CreateUserAnnotations
            // beforehand makes it use the real id instead.
            get
            {
                if (userAnnotationsMemory == null)
                {
                    userAnnotationsMemory = new UserAnnotationsMemory(0);
                }
                return userAnnotationsMemory;
            }
        }

        public OverlaysMemory OverlaysMemory
        {
            get
            {
                // Created on first read with id 0; SaveChildren replaces it with one read from
                // XML.
                if (overlaysMemory == null)
                {
                    overlaysMemory = new OverlaysMemory(0);
                }
                return overlaysMemory;
            }
        }

        public UserGroup CreatedBy
        {
            [System.Diagnostics.DebuggerStepThrough]
            get { return createdBy; }
        }

        public DateTime CreatedDate
        {
            get { return createdDate; }
        }

        public UserGroup LastModifiedBy
        {
            get { return lastModifiedBy; }
        }

        public DateTime LastModifiedDate
        {
            // Throws InvalidOperationException when lastModifiedDate holds no value.
            get { return lastModifiedDate.Value; }
        }

        public DateTime? DeletedDate
        {
            get { return deletedDate; }
            internal set
            {
                // Nullable comparison: null against null counts as no change, so PropertyChanged
                // runs only when the value or its presence changes.
                if (deletedDate != value)
                {
                    deletedDate = value;
                    PropertyChanged("DeletedDate");
                }
            }
        }

        public int? ParentID
        {
            get { return parentID; }
            set
            {
                if (parentID != value)
                {
                    parentID = value;
                    PropertyChanged("ParentID");
                }
            }
        }
        public int? OriginalParentID
        {
            get { return originalParentID; }
            set
            {
                if (originalParentID != value)
                {
                    originalParentID = value;
                    PropertyChanged("OriginalParentID");
                }
            }
        }

        /// <summary>
        /// Example: an item with OriginalParentID 5, where row 5 is named B with ParentID 3 and row
        /// 3 is named A with ParentID 0. The walk reads row 5 (folder B), then row 3 (folder A\B),
        /// sees ParentID 0 and returns A\B because the walk began at an original parent.
        /// </summary>
        public string OriginalParentPath
        {
            get
            {
                string folder = "";
                int? idParent;
                SqlDataReader rdr;
                bool bOriginalParent = false;

                // The walk starts at the original parent when there is one, and only such a start,
                // or a redirect on the way, lets a non-empty path be returned.
                if (OriginalParentID.HasValue)
                {
                    idParent = OriginalParentID.Value;
                    bOriginalParent = true;
                }
                else
                {
                    idParent = parentID;
                }

                // A next id of null or 0 ends the walk at the bottom of the method.
                while (idParent.HasValue && idParent.Value != 0)
                {
                    rdr = Data.LoadMediaItem(idParent.Value, -1);
                    if (rdr.Read())
                    {
                        string name = (string)rdr["Name"];

                        object originalParentID = rdr["OriginalParentID"];
                        // A NULL ParentID reads as no value.
                        int? parentID = rdr["ParentID"] as int?;

                        // Each ancestor's name is prepended, so the path reads from the topmost
                        // folder down to the nearest one.
                        if (folder == "")
                        {
                            folder = name;
                        }
                        else
                        {
                            folder = name + "\\" + folder;
                        }
                        // An ancestor that itself has an original parent redirects the walk there
                        // and marks the result as returnable.
                        if (originalParentID != System.DBNull.Value)
                        {
                            idParent = (int?)originalParentID;
                            bOriginalParent = true;
                        }
                        else
                        {
                            idParent = parentID;
                        }
                        // A ParentID of 0 ends the walk at this row, even if its OriginalParentID
                        // pointed further up.
                        if (parentID == 0)
                        {
                            rdr.Close();
                            rdr.Dispose();
                            if (bOriginalParent)
                            {
                                return folder;
                            }
                            else
                            {
                                return "";
                            }
                        }
                    }
                    else
                    {
                        // A missing ancestor row yields an empty path and discards any folders
                        // collected so far.
                        rdr.Close();
                        rdr.Dispose();
                        return "";
                    }
                    rdr.Dispose();
                    rdr.Close();
                }

                // Reached when the next id is null or 0 rather than through a ParentID of 0.
                if (bOriginalParent)
                {
                    return folder;
                }
                else
                {
                    return "";
                }
            }
        }

        public virtual MediaItemMemory Clone()
        {
            // Returns this same instance, not a copy; subclasses may override.
            return this;
        }

        public void SendTo(UserGroup targetUser, bool bSendAnnotations)
        {
            // Reading MediaItemID throws for an item that has no id yet.
            JalnoTra.Data.SendMediaItemToUser(this.MediaItemID,
                MediaPlayListManager.ThisUser.ID,
                targetUser.ID,
                bSendAnnotations);
        }

        #region Internal methods

        internal void Save()
        {
            // Checked before any database work, so an item without a parent is never inserted or
            // updated.
            if (parent == null)
            {
                throw new Exception("Parent does not exists");
            }

            if (IsNew)
            {
                DbInsert();
            }
            else
            {
                DbUpdate();
            }
        }

        /// <summary>
        /// Rebuilds both child stores from the node's Annotations and Overlays elements. Each store
        /// is replaced with a fresh id-0 instance even when its element is absent, so earlier
        /// contents are always dropped.
        /// </summary>
        internal virtual void SaveChildren(XmlNode node)
        {
            XmlNode annotationNode = node["Annotations"];

            userAnnotationsMemory = new UserAnnotationsMemory(0);
            if (annotationNode != null)
            {
                userAnnotationsMemory.ReadXmlNode(annotationNode);
            }

            XmlNode overlayNode = node["Overlays"];

            overlaysMemory = new OverlaysMemory(0);
            if (overlayNode != null)
            {
                overlaysMemory.ReadXmlNode(overlayNode);
            }

        }
        internal void PropertyChanged(string propertyName)
        {
        }

        #endregion

        #region cut/paste annotations
        /// <summary>
        /// Writes one element named after the runtime subclass, and omits the id attribute for a
        /// new item. Reading the UserAnnotationsMemory property creates an empty store when none
        /// exists, so annotations are always written. The subclass's WriteXml then adds its own
        /// content before the element closes.
        /// </summary>
        internal void ExportToXml(XmlWriter xml)
        {
            xml.WriteStartElement(GetType().Name);
            {
                if (id != null)
                {
                    xml.WriteAttributeString("id", id.ToString());
                }
                xml.WriteElementString("Name", name);
                xml.WriteElementString("Description", description);
                xml.WriteElementString("SequenceID", seqId.ToString());

                UserAnnotationsMemory.WriteXml(xml);
                WriteXml(xml);
            }
            xml.WriteEndElement();
        }

        internal virtual void WriteXml(XmlWriter xml)
        {
        }

        /// <summary>
        /// A missing id attribute gives 0, not null, so the item then no longer counts as new.
        /// Missing elements give empty strings or 0. The creator becomes the current user with
        /// today's date, and the change info is cleared, so LastModifiedDate throws afterwards.
        /// </summary>
        internal virtual void ReadXmlNode(XmlNode node)
        {
            id = (node.Attributes["id"] != null ? int.Parse(node.Attributes["id"].Value) : 0);

            name = (node["Name"] != null ? node["Name"].InnerText : "");
            description = (node["Description"] != null ? node["Description"].InnerText : "");
            seqId = (node["SequenceID"] != null ? float.Parse(node["SequenceID"].InnerText) : 0);

            createdBy = MediaPlayListManager.ThisUser;
            createdDate = DateTime.Today;

            lastModifiedBy = null;
            lastModifiedDate = null;
        }

        internal int CreateOriginalParentPlaylists(MediaPlayList oPlaylist, ref int refreshPlaylistID)
        {
            return -1;
        }
        #endregion
        public override string ToString()
        {
            return name;
        }

        #region Implements Equals for SortableList
        public override int GetHashCode()
        {
            // Every new item hashes to 0; this stays consistent with Equals, because equal items
            // either share an id or are the same instance.
            return id.GetValueOrDefault();
        }

        public override bool Equals(object obj)
        {
            // Saved items are equal when their ids match; a new item is equal only to itself.
            MediaItemMemory other = obj as MediaItemMemory;
            if (other == null)
            {
                return false;
            }
            if (!id.HasValue || !other.id.HasValue)
            {
                return ReferenceEquals(this, other);
            }
            return id.Value == other.id.Value;
        }
        #endregion
    }
}
