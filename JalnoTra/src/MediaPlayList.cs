/*
 * Represents a playlist node in a tree of media items. Its children are loaded lazily from the
 * database through the Data layer and kept in an in-memory list, which the MediaItems proxy
 * exposes. LoadMediaItems builds the children, their user annotations and their overlays from one
 * reader with several result sets. Add, Insert, Remove and RemoveItems keep that list and the
 * hasChildren flag in step with the database calls they make. Deletion can move items into the
 * current user's system "Recycle Bin" playlist, and Restore moves them back, rebuilding parent
 * playlists where needed. Nearly every database call passes MediaPlayListManager.ThisUser.ID, so a
 * manager must have loaded a user first.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Xml;
using System.Runtime.InteropServices;

namespace JalnoTra
{
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [Guid("C4F7BFAD-7113-4ac1-83A2-FC0FAA036A45")]
    public class MediaPlayList : MediaItem
    {
        /// <summary>
        /// A null value means the children have not been loaded yet, which is different from an
        /// empty list; InnerList, MediaItems and LoadMediaItems test for null to decide whether to
        /// query the database.
        /// </summary>
        private List<MediaItem> children = null;
        /// <summary>
        /// Created on first read of the Permissions property from this playlist's MediaItemID, so
        /// an unsaved playlist builds it from whatever ID it has at that moment.
        /// </summary>
        private Permissions permissions;
        private bool inheritPermissions;
        /// <summary>
        /// Created once in the constructor and bound to this playlist; the MediaItems getter hands
        /// out this same instance every time.
        /// </summary>
        private MediaItems itemsProxy;
        private bool isSystem = false;
        /// <summary>
        /// Read from the database row in Load, then kept up to date locally by Add, Insert, Remove,
        /// RemoveItems, CopyHere and MoveHere rather than re-read.
        /// </summary>
        private bool hasChildren = false;

        public MediaPlayList()
        {
            itemsProxy = new MediaItems(this);
        }

        internal override MediaType ItemType
        {
            get { return MediaType.PlayList; }
        }

        /// <summary>
        /// The first access triggers LoadMediaItems; later accesses return the same list object
        /// without another query.
        /// </summary>
        internal List<MediaItem> InnerList
        {
            get
            {
                if (children == null)
                {
                    LoadMediaItems();
                }
                return children;
            }
        }

        public bool HasChildren
        {
            get { return hasChildren; }
        }

        public bool IsSystemPlaylist
        {
            get { return isSystem; }
        }

        /// <summary>
        /// Children are loaded before the proxy is returned, so callers that go through the proxy
        /// see a populated list.
        /// </summary>
        public MediaItems MediaItems
        {
            get
            {
                if (children == null)
                {
                    LoadMediaItems();
                }
                return itemsProxy;
            }
        }

        /// <summary>
        /// Builds a backslash-separated path of names, walking upward until it reaches the system
        /// playlist named "Root"; the Root name itself is not added. For example, "Clips" under
        /// "Season" under Root gives "Clips", then moves to Season and gives "Season\Clips", then
        /// reaches Root and stops. When there is no ParentObject in memory, the parent is loaded
        /// from the database by the last parent ID seen. The method returns null if that row is not
        /// a playlist, and an empty string if any exception is thrown.
        /// </summary>
        public string GetPlaylistPath()
        {
            MediaPlayList tempPlayList;
            string Playlistpath = "";
            // Kept across loop iterations so that the database lookup uses the most recent
            // non-null ParentID met on the way up.
            int? parentid = -1;
            int iparentid;
            try
            {
                tempPlayList = this;
                while (tempPlayList != null)
                {
                    if (Playlistpath != "")
                        Playlistpath = tempPlayList.Name + "\\" + Playlistpath;
                    else
                        Playlistpath = tempPlayList.Name;
                    if (tempPlayList.ParentID != null)
                        parentid = tempPlayList.ParentID.Value;
                    tempPlayList = tempPlayList.ParentObject;
                    if (tempPlayList == null)
                    {
                        SqlDataReader rdr;
                        iparentid = parentid.Value;
                        rdr = Data.LoadMediaItem(iparentid, MediaPlayListManager.ThisUser.ID);
                        rdr.Read();
                        if ((MediaType)rdr["MediaTypeID"] != MediaType.PlayList)
                        {
                            // No playlist found.
                            return null;
                        }
                        MediaPlayList parentPlaylist = new MediaPlayList();
                        parentPlaylist.Load(rdr);
                        rdr.Close();
                        tempPlayList = parentPlaylist;
                    }
                    // The check runs on parents reached both in memory and from the database, so
                    // the walk stops either way once Root is found.
                    if (tempPlayList != null && tempPlayList.Name == "Root" && tempPlayList.IsSystemPlaylist)
                    {
                        break;
                    }
                }
                return Playlistpath;
            }
            catch (Exception)
            {
                return "";
            }
        }

        /// <summary>
        /// Goes through InnerList so children load on demand; an index outside the list throws
        /// ArgumentOutOfRangeException.
        /// </summary>
        internal MediaItem GetMediaItem(int i)
        {
            return InnerList[i];
        }

        /// <summary>
        /// Returns the ID of the sibling that follows the item, or null when the item is last. For
        /// example, with children [A(5), B(9)], A gives 9 and B gives null. DbInsert uses this to
        /// place a new row before its successor. The method reads children directly, so the list
        /// must already be loaded and must contain the item.
        /// </summary>
        internal int? GetNextID(MediaItem item)
        {
            int pos = children.IndexOf(item);
            if (pos == -1) throw new Exception("No item found");
            if (pos < children.Count - 1)
                return children[pos + 1].MediaItemID;
            else return null;
        }

        public Permissions Permissions
        {
            get
            {
                if (permissions == null)
                {
                    permissions = new Permissions(this.MediaItemID);
                }
                return permissions;
            }

            set { permissions = value; }
        }

        /// <summary>
        /// The field is changed before PropertyChanged runs; if the notification throws, the old
        /// value is put back and the exception is rethrown. Setting the same value does nothing.
        /// </summary>
        public bool InheritPermissions
        {
            get { return inheritPermissions; }

            set 
            {
                if (inheritPermissions != value)
                {
                    inheritPermissions = value;

                    try 
                    {
                        PropertyChanged("InheritPermissions");
                    }
                    catch (Exception ex)
                    {
                        inheritPermissions = !value;
                        throw ex;
                    }
                }
            }
        }

        /// <summary>
        /// Scans every permission entry. An entry applies when its user name equals the given
        /// user's name or, for a group entry, when the user's name appears among the members
        /// returned by SecurityMgr. For the requested right, an applicable Deny returns false at
        /// once, and an applicable Allow only records a grant. So a Deny anywhere in the list wins
        /// over an earlier Allow: a group Allow Read followed by a user Deny Read gives false. When
        /// no entry applies, the result is false. Membership is matched by Name alone.
        /// </summary>
        public bool doesUserHavePermission(UserGroup user, Enum.RightTypes rightType)
        {
            Permission p;
            bool allow = false;
            UserGroups ug = null;
            bool isgroups = false;

            for (int i = 0; i < this.Permissions.Count; i++)
            {
                // Reset for each entry so that membership found for one group is not carried over
                // to the next entry.
                isgroups = false;
                p = this.Permissions.Item(i);



                // See if the user is member of the group  p.User
                if (p.User.IsGroup)  //  Get all of the users in that group
                {
                    ug = MediaPlayListManager.SecurityMgr.GetUsersInGroup(p.User);
                    if (ug != null)
                    {
                        for (int j = 0; j < ug.Count; j++)
                        {
                            if (user.Name == ug.Item(j).Name)
                            {
                                isgroups = true;
                                break;
                            }
                        }

                    }
                }



                if (((user.Name == p.User.Name) | isgroups))
 
            
                { 
                    if (rightType == Enum.RightTypes.ModifyPermissions)
                    {
                        if (p.ModifyPermissionsRightsID == Enum.Rights.Deny)
                        {
                            return false;
                        }
                        if (p.ModifyPermissionsRightsID == Enum.Rights.Allow)
                        {
                            allow = true;
                        }
                    }
                    else if (rightType == Enum.RightTypes.Create)
                    {
                        if (p.CreateRightsID == Enum.Rights.Deny)
                        {
                            return false;
                        }
                        if (p.CreateRightsID == Enum.Rights.Allow)
                        {
                            allow = true;
                        }
                    }
                    else if (rightType == Enum.RightTypes.Delete)
                    {
                        if (p.DeleteRightsID == Enum.Rights.Deny)
                        {
                            return false;
                        }
                        if (p.DeleteRightsID == Enum.Rights.Allow)
                        {
                            allow = true;
                        }
                    }
                    else if (rightType == Enum.RightTypes.Edit)
                    {
                        if (p.EditRightsID == Enum.Rights.Deny)
                        {
                            return false;
                        }
                        if (p.EditRightsID == Enum.Rights.Allow)
                        {
                            allow = true;
                        }
                    }

                    else if (rightType == Enum.RightTypes.Read)
                    {
                        if (p.ReadRightsID == Enum.Rights.Deny)
                        {
                            return false;
                        }
                        if (p.ReadRightsID == Enum.Rights.Allow)
                        {
                            allow = true;
                        }
                    }

                }
            }
            return allow;

        }

        #region Database Operations

        /// <summary>
        /// The base class reads the shared columns first. The two flag columns are cast directly,
        /// while HasChildren may be NULL and is then treated as false.
        /// </summary>
        internal override void Load(SqlDataReader rdr)
        {
            base.Load(rdr);
            inheritPermissions = (bool) rdr["InheritPermissions"];
            isSystem = (bool)rdr["IsSystem"];

            if (!Data.IsDBNull(rdr, "HasChildren"))
            {
                hasChildren = Convert.ToBoolean(rdr["HasChildren"]);
            }
            else
            {
                hasChildren = false;
            }
        }

        /// <summary>
        /// A new, unsaved playlist has no ID to query by, so it is rejected. An existing list is
        /// cleared rather than replaced, so references obtained earlier through InnerList see the
        /// reloaded contents.
        /// </summary>
        internal void LoadMediaItems()
        {
            if (IsNew) throw new Exception();

            if (children == null)
            {
                children = new List<MediaItem>();
            }
            else
            {
                children.Clear();
            }

            SqlDataReader rdr = LoadChildren();
            while (rdr.Read())
            {
                // Each row's MediaTypeID selects the concrete class. The parent is set before Load
                // so the child's loading code can see its parent.
                MediaItem child = CreateItem((int) rdr["MediaTypeID"]);
                child.ParentObject = this;
                child.Load(rdr);
                children.Add(child);
            }

            // The second result set holds user annotations and the third holds overlays; either
            // set may be absent.
            if (rdr.NextResult())
            {
                // Every child gets an annotation collection before the rows are read, so children
                // without annotations still end up with an empty collection.
                foreach (MediaItem m in children)
                {
                    m.CreateUserAnnotations();
                }

                // Merge cursor: pos only moves forward, so annotation rows must come grouped in
                // the same order as the child rows. With child IDs [4, 7, 9] and annotation rows
                // for 7, 7, 9, pos moves from 0 to 1, stays at 1, then moves to 2. A row whose ID
                // does not appear at or after pos runs the index past the end and throws.
                int pos = 0;
                while (rdr.Read())
                {
                    while (children[pos].MediaItemID != (int) rdr["MediaItemID"]) 
                        pos++;
                    UserAnnotation ua = new UserAnnotation((int) rdr["UserAnnotationID"], 
                        (string) rdr["AnnotationName"],
                        (string) rdr["Value"],
                        children[pos].MediaItemID);
                    children[pos].UserAnnotations.Load(ua);
                }
            }
            if (rdr.NextResult())
            {
                // As with annotations, every child gets an empty overlay collection first, and the
                // rows are matched with the same forward-only cursor, which needs the same
                // ordering.
                foreach (MediaItem m in children)
                {
                    m.CreateOverlays();
                }

                int pos = 0;
                while (rdr.Read())
                {
                    while (children[pos].MediaItemID != (int)rdr["MediaItemID"])
                        pos++;
                    Overlay overlay = new Overlay((int)rdr["OverlayID"],
                        (int)rdr["Frame"],
                        (int)rdr["Duration"],
                        (byte[])rdr["Image"],
                        children[pos].MediaItemID);
                    children[pos].Overlays.Load(overlay);
                }
            }
            rdr.Close();
        }

        /// <summary>
        /// Reloads this playlist and then recurses depth-first into every nested playlist. This
        /// costs one database query per playlist in the subtree, and ExportToXML and Clone depend
        /// on it.
        /// </summary>
        public void LoadAllMediaItems()
        {
            LoadMediaItems();
            foreach (MediaItem mi in children)
            {
                if (mi.ItemType == MediaType.PlayList)
                {
                    ((MediaPlayList) mi).LoadAllMediaItems();
                }
            }
        }

        private SqlDataReader LoadChildren()
        {
            return Data.GetMediaItems(this.MediaItemID, MediaPlayListManager.ThisUser.ID);
        }
        /// <summary>
        /// Maps a MediaTypeID value to its subclass; any other value throws.
        /// </summary>
        internal static MediaItem CreateItem(int type)
        {
            switch ((MediaType)type)
            {
                case MediaType.PlayList: return new MediaPlayList();
                case MediaType.VideoClip: return new VideoClip();
                case MediaType.Play: return new Play();
            }

            throw new Exception("Unknown type");
        }

        #endregion

        #region Public Helpers

        /// <summary>
        /// A linear search of the loaded children that returns the first match or null. The
        /// children must already be loaded, because the list field is used directly.
        /// </summary>
        internal MediaItem FindByName(string name)
        {
            foreach (MediaItem m in children)
            {
                if (m.Name == name) return m;
            }
            return null;
        }

        /// <summary>
        /// Same linear, first-match search as FindByName, but by ID; null when not found.
        /// </summary>
        internal MediaItem FindByID(int mediaItemID)
        {
            foreach (MediaItem m in children)
            {
                if (m.MediaItemID == mediaItemID) return m;
            }
            return null;
        }

        /// <summary>
        /// Positions newItem relative to an existing child. Before inserts at that child's index
        /// and After at index+1. With [A, B, C] and item B at index 1, Before gives [A, new, B, C]
        /// and After gives [A, B, new, C]. Any other location value leaves the list unchanged.
        /// </summary>
        internal void Insert(MediaItem newItem, MediaItem item, NewItemLocation location)
        {
            if (item == null) throw new Exception("You have to specify the existing item");

            int pos = children.IndexOf(item);
            if (pos == -1) throw new Exception("Item to insert to before or after does not belong to this folder");

            if (item == null)
            {
                Add(newItem);
                return;
            }

            switch (location)
            {
                case NewItemLocation.Before:
                    Insert(pos, newItem);
                    break;

                case NewItemLocation.After:
                    Insert(pos + 1, newItem);
                    break;
            }
        }

        /// <summary>
        /// The item is added before Save because saving a new item calls DbInsert, which finds its
        /// position through ParentObject.GetNextID and throws if the item is not in the list.
        /// Appended last, it gets a nextID of null. If Save throws, the item is taken out again and
        /// the exception is rethrown.
        /// </summary>
        internal void Add(MediaItem newItem)
        {
            // no way to insert to arbitrary postion with identity
            // therefore we save item first and add to it list only if it 
            // was saved succesfully

            newItem.ParentObject = this;
            children.Add(newItem);
            try
            {
                newItem.Save();
                if (hasChildren == false)
                {
                    hasChildren = true;
                }
            }
            catch (Exception ex)
            {
                children.Remove(newItem);
                throw ex;
            }
        }

        /// <summary>
        /// Inserting before Save lets GetNextID return the sibling that now follows the item, so
        /// the database sequence matches the list position.
        /// </summary>
        private void Insert(int pos, MediaItem newItem)
        {
            newItem.ParentObject = this;
            children.Insert(pos, newItem);
            newItem.Save();
            if (hasChildren == false)
            {
                hasChildren = true;
            }
        }


        /// <summary>
        /// Batch removal. Only items[0] is checked for membership and type, and all items are
        /// handled by the first item's type. With recycling, playlists are moved one by one into
        /// the user's Recycle Bin; other items move together into a bin subfolder named after their
        /// parent. Without recycling, the items are deleted and removed from the in-memory list. An
        /// empty array throws IndexOutOfRangeException.
        /// </summary>
        internal void RemoveItems(MediaItem[] items, bool bMoveToRecycleBin)
        {
            MediaPlayList targetDir = null;
            if (bMoveToRecycleBin)
            {
                // Find the recycle bin to move the item to

                SqlDataReader sdr = Data.LoadMediaItem(MediaPlayListManager.ThisUser.RootMediaItemID, MediaPlayListManager.ThisUser.ID);
                sdr.Read();

                MediaType type = (MediaType)sdr["MediaTypeID"];

                MediaPlayList Playlist = new MediaPlayList();
                Playlist.Load(sdr);
                sdr.Close();
                bool bFoundRecycleBin = false;
                Playlist.LoadMediaItems();
                // targetDir is reassigned on every playlist child, so only bFoundRecycleBin shows
                // that it ends up pointing at the bin.
                foreach (MediaItem m in Playlist.children)
                {
                    if (m.ItemType == MediaType.PlayList)
                    {
                        targetDir = (MediaPlayList)m;
                        if (targetDir.Name == "Recycle Bin" && targetDir.IsSystemPlaylist)
                        {
                            bFoundRecycleBin = true; 
                            break; 
                        }
                    }
                }

                if (!bFoundRecycleBin)
                {
                    throw new Exception("Recycle Bin for current user was not found");
                }
            }


            if (children.Contains(items[0]))
            {

                if (bMoveToRecycleBin)
                {  
                    if (items[0].ItemType == MediaType.PlayList)
                    {
                        // if item to be deleted is a playlist, then just move it to the 
                        // Recycle Bin folder

                    
                        try
                        {
                           foreach (MediaItem m in items)
                           {
                               Data.DeleteMediaItem(m.MediaItemID, MediaPlayListManager.ThisUser.ID, targetDir.MediaItemID);
                           }
                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }

                    }
                    else
                    {
                        // if item to be deleted is not a playlist, then create a playlist in the Recycle Bin folder
                        // with the same name as the original parent. Move the item to the newly created playlist

                        string strNewParentName = items[0].ParentObject.Name + " (" + items[0].ParentObject.id + ")";
                        MediaPlayList subFolder = null;



                        // See if the name of the original parent exists as a playlist in the Recycle Bin folder
                        targetDir.LoadMediaItems();
                        subFolder = (MediaPlayList)targetDir.FindByName(strNewParentName);

                        if (subFolder == null)
                        {
                            // if the playlist does not exist in the Recycle Bin then just 
                            // create the new playlist
                            subFolder = new MediaPlayList();
                            subFolder.Name = strNewParentName;
                            subFolder.Description = items[0].ParentObject.Description;
                            subFolder.InheritPermissions = true;

                            // Save the parent media item in order to create a media id
                            targetDir.MediaItems.Add(subFolder);
                            subFolder.DeletedDate = DateTime.Now;

                            items[0].ParentObject.UserAnnotationDefinitions.Reset();

                            // Create the MediaItemUserAnnotationDefinition child objects under the parent
                            foreach (MediaItemUserAnnotationDefinition mua in items[0].ParentObject.UserAnnotationDefinitions)
                            {
                                // Each definition of the original parent is copied onto the new
                                // subfolder with ID 0, keeping the definition's ID, name and size.
                                MediaItemUserAnnotationDefinition mi_ua = new MediaItemUserAnnotationDefinition(
                                        0,
                                        subFolder.MediaItemID,
                                        mua.UserAnnotationDefinition.ID,
                                        mua.UserAnnotationDefinition.AnnotationName,
                                        mua.UserAnnotationDefinition.Size);
                                subFolder.UserAnnotationDefinitions.Add(mi_ua);
                             }

                        }

                        // move the item to the parent


                            try
                            {
                                string strMediaItemIDs = "";
                                foreach (MediaItem m in items)
                                {
                                    // IDs are joined with commas into one string for a single
                                    // database call; 12 and 15 build "12,15," and the trailing
                                    // comma is then removed, giving "12,15".
                                    strMediaItemIDs = strMediaItemIDs + Convert.ToString(m.MediaItemID) + ",";
                                }
                                strMediaItemIDs = strMediaItemIDs.Remove(strMediaItemIDs.Length - 1, 1);
                                Data.DeleteMediaItems(strMediaItemIDs, MediaPlayListManager.ThisUser.ID, subFolder.MediaItemID);
                            }
                            catch (Exception ex)
                            {
                                throw ex;
                            }

                  

                    }
                }
                else
                {
                    string strMediaItemIDs = "";
                    foreach (MediaItem m in items)
                    {
                        strMediaItemIDs = strMediaItemIDs + Convert.ToString(m.MediaItemID) + ",";
                    }
                    strMediaItemIDs = strMediaItemIDs.Remove(strMediaItemIDs.Length - 1, 1);
                    // The permanent delete passes -1 where the recycling calls pass a target
                    // playlist ID.
                    Data.DeleteMediaItems(strMediaItemIDs, MediaPlayListManager.ThisUser.ID, -1);
                    foreach (MediaItem m in items)
                    {
                        children.Remove(m);
                    }
                }

                // The flag is cleared only when the in-memory list ends up empty.
                if (children.Count == 0 && hasChildren == true)
                {
                    hasChildren = false;
                }

            }
            else
            {
                throw new Exception("Item does not belong to the collection");
            }

        }

        /// <summary>
        /// Single-item version of RemoveItems, with the same Recycle Bin lookup, the same
        /// parent-named subfolder rule and the same hard-delete path. It throws if the item is not
        /// a loaded child of this playlist.
        /// </summary>
        internal void Remove(MediaItem item, bool bMoveToRecycleBin)
        {
            if (children.Contains(item))
            {
                if (bMoveToRecycleBin)
                {
                    // Find the recycle bin to move the item to

                    SqlDataReader sdr = Data.LoadMediaItem(MediaPlayListManager.ThisUser.RootMediaItemID, MediaPlayListManager.ThisUser.ID);
                    sdr.Read();

                    MediaType type = (MediaType)sdr["MediaTypeID"];

                    MediaPlayList Playlist = new MediaPlayList();
                    Playlist.Load(sdr);
                    sdr.Close();

                    MediaPlayList targetDir = null;
                    bool bFoundRecycleBin = false;
                    Playlist.LoadMediaItems();
                    foreach (MediaItem m in Playlist.children)
                    {
                        if (m.ItemType == MediaType.PlayList)
                        {
                            targetDir = (MediaPlayList)m;
                            if (targetDir.Name == "Recycle Bin" && targetDir.IsSystemPlaylist)
                            {
                                bFoundRecycleBin = true;
                                break;
                            }
                        }
                    }

                    if (!bFoundRecycleBin)
                    {
                        throw new Exception("Recycle Bin for current user was not found");
                    }
                    if (item.ItemType == MediaType.PlayList)
                    {
                        // if item to be deleted is a playlist, then just move it to the 
                        // Recycle Bin folder


                        try
                        {
                            Data.DeleteMediaItem(item.MediaItemID, MediaPlayListManager.ThisUser.ID, targetDir.MediaItemID);
                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }

                    }
                    else
                    {
                        // if item to be deleted is not a playlist, then create a playlist in the Recycle Bin folder
                        // with the same name as the original parent. Move the item to the newly created playlist

                        string strNewParentName = item.ParentObject.Name + " (" + item.ParentObject.id + ")";
                        MediaPlayList subFolder = null;

                        // See if the name of the original parent exists as a playlist in the Recycle Bin folder
                        targetDir.LoadMediaItems();
                        subFolder = (MediaPlayList)targetDir.FindByName(strNewParentName);

                        if (subFolder == null)
                        {
                            // if the playlist does not exist in the Recycle Bin then just 
                            // create the new playlist
                            subFolder = new MediaPlayList();
                            subFolder.Name = strNewParentName;
                            subFolder.Description = item.ParentObject.Description;
                            subFolder.InheritPermissions = true;
                            targetDir.MediaItems.Add(subFolder);
                            subFolder.DeletedDate = DateTime.Now;

                            item.ParentObject.UserAnnotationDefinitions.Reset();

                            // Create the MediaItemUserAnnotationDefinition child objects under the parent
                            foreach (MediaItemUserAnnotationDefinition mua in item.ParentObject.UserAnnotationDefinitions)
                            {
                                MediaItemUserAnnotationDefinition mi_ua = new MediaItemUserAnnotationDefinition(
                                        0,
                                        subFolder.MediaItemID,
                                        mua.UserAnnotationDefinition.ID,
                                        mua.UserAnnotationDefinition.AnnotationName,
                                        mua.UserAnnotationDefinition.Size);
                                subFolder.UserAnnotationDefinitions.Add(mi_ua);
                            }

                        }

                        // move the item to the parent


                        try
                        {
                            Data.DeleteMediaItem(item.MediaItemID, MediaPlayListManager.ThisUser.ID, subFolder.MediaItemID);
                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }

                    }
                }
                else
                {
                    Data.DeleteMediaItem(item.MediaItemID, MediaPlayListManager.ThisUser.ID, -1);
                    children.Remove(item);
                }

                if (children.Count == 0 && hasChildren == true)
                {
                    hasChildren = false;
                }
            }
            else
            {
                throw new Exception("Item does not belong to the collection");
            }
        }

        /// <summary>
        /// The reorder happens only in the database; call LoadMediaItems afterwards to see the new
        /// order in memory.
        /// </summary>
        public void SortChildPlaylists()
        {
            Data.SortChildPlaylists(MediaItemID);
        }

        /// <summary>
        /// As with sorting, the in-memory children are not reordered; reload them to pick up the
        /// new sequence.
        /// </summary>
        public void ResequencePlaylist()
        {
            Data.ResequencePlaylist(MediaItemID);
        }

        /// <summary>
        /// The copy is made in the database under TargetParent, and no object is added to any
        /// in-memory list. The target's annotation definitions are refreshed because the copy may
        /// bring new ones with it.
        /// </summary>
        public void CopyHere(MediaItem ItemToMove, MediaPlayList TargetParent, bool bCopyAnnotations)
        {
            Data.CopyMediaItem(ItemToMove.MediaItemID, TargetParent.MediaItemID, MediaPlayListManager.ThisUser.ID, bCopyAnnotations);


            if (hasChildren == false)
            {
                hasChildren = true;
            }

            TargetParent.UserAnnotationDefinitions.Refresh();
        }

        /// <summary>
        /// AdjacentItem, when given, must be a loaded child of this playlist, and system playlists
        /// cannot be moved. Before sets the prequel flag and any other location clears it. An item
        /// with a DeletedDate that is moved to a target without one is restored instead, and the
        /// adjacent item is ignored. Every other move passes the adjacent item's ID, or -1 when
        /// there is none.
        /// </summary>
        public void MoveHere(MediaItem ItemToMove, MediaPlayList TargetParent, MediaItem AdjacentItem, NewItemLocation location)
        {
            int AdjacentMediaItemID = -1;
            if(AdjacentItem != null)
            {
                AdjacentMediaItemID = AdjacentItem.MediaItemID;
            }

            if(AdjacentItem != null)
            {
                if (!children.Contains(AdjacentItem))
                {
                    throw new Exception("Adjacent item to move does not belong to this playlist");
                }
            }


            if (ItemToMove is MediaPlayList && ((MediaPlayList)ItemToMove).IsSystemPlaylist)
                throw new Exception("System playlists can't be moved.");

            bool bPrequel = false;

            if (location == NewItemLocation.Before)
            {
                bPrequel = true;
            }
            else
            {
                bPrequel = false;
            }

            if (ItemToMove.DeletedDate != null)
            {
                // If item to move if in the recycle bin, and target parent is not the recycle bin
                if (TargetParent.DeletedDate == null)
                {
                    Data.RestoreMediaItem(ItemToMove.MediaItemID, ItemToMove.ParentObject.MediaItemID, TargetParent.MediaItemID, MediaPlayListManager.ThisUser.ID);
                }
                else
                {
                    if (AdjacentItem == null)
                    {
                        Data.MoveMediaItem(ItemToMove.MediaItemID, ItemToMove.ParentObject.MediaItemID, TargetParent.MediaItemID, -1, bPrequel, MediaPlayListManager.ThisUser.ID);
                    }
                    else
                    {
                        Data.MoveMediaItem(ItemToMove.MediaItemID, ItemToMove.ParentObject.MediaItemID, TargetParent.MediaItemID, AdjacentItem.MediaItemID, bPrequel, MediaPlayListManager.ThisUser.ID);
                    }
                }
            }
            else
            {
                if (AdjacentItem == null)
                {
                    Data.MoveMediaItem(ItemToMove.MediaItemID, ItemToMove.ParentObject.MediaItemID, TargetParent.MediaItemID, -1, bPrequel, MediaPlayListManager.ThisUser.ID);
                }
                else
                {
                    Data.MoveMediaItem(ItemToMove.MediaItemID, ItemToMove.ParentObject.MediaItemID, TargetParent.MediaItemID, AdjacentItem.MediaItemID, bPrequel, MediaPlayListManager.ThisUser.ID);
                }
            }
            if (hasChildren == false)
            {
                hasChildren = true;


            }

            TargetParent.UserAnnotationDefinitions.Refresh();




        }


        /// <summary>
        /// Finds the bin folder holding this item: its OriginalParentID if set, otherwise its
        /// current parent. If that folder has no OriginalParentID itself, the item is restored
        /// straight to OriginalParentID or, failing that, to its current parent. Otherwise
        /// CreateOriginalParentPlaylists supplies a parent ID, and -1 there means nothing is
        /// restored. A created playlist ID takes precedence as the return value. The method returns
        /// -1 when nothing was restored.
        /// </summary>
        public int Restore()
        {
            // read the original parent node info to locate the recycle bin
            SqlDataReader OriginalItemInfo;
            int newParent = -1;
            int CreatedParentItemID = -1;
            if (this.OriginalParentID != null)
            {
                 OriginalItemInfo = Data.LoadMediaItem(OriginalParentID.Value, -1);
            }
            else
            {
                 OriginalItemInfo = Data.LoadMediaItem(ParentObject.MediaItemID, -1);
            }

            if (OriginalItemInfo.Read())
            {
                MediaPlayList OriginalParent = new MediaPlayList();
                OriginalParent.Load(OriginalItemInfo);
                if (OriginalParent.OriginalParentID == null)
                {
                    // If the item in the recycle bin parent, does not have an original parent (thus is not a playlist in the recycle bin) 
                    // Then just restore as is
                    Data.RestoreMediaItem(MediaItemID, ParentObject.MediaItemID, OriginalParentID ?? ParentObject.MediaItemID, MediaPlayListManager.ThisUser.ID);
                    newParent = OriginalParentID ?? ParentObject.MediaItemID;
                }
                else
                {
                    // Else if the playlist in the recyclebin was created because the original parent was moved to the recycling bin
                    // then create the chain of original parents and move the child 
                    int result = CreateOriginalParentPlaylists(OriginalParent, ref CreatedParentItemID);

                    // If the parent item still exists, use that item as the parent to move the child 
                    if (result != -1)
                    {
                        Data.RestoreMediaItem(MediaItemID, ParentObject.MediaItemID, result, MediaPlayListManager.ThisUser.ID);

                        // If the child created a new playlist, then indicate that playlist as the parent
                        if (CreatedParentItemID != -1)
                        {
                            newParent = CreatedParentItemID;
                        }
                        else
                        {
                            newParent = result;
                        }
                    }
                }

            }
            OriginalItemInfo.Close();
            return newParent;


        }




        /// <summary>
        /// Group form of Restore, called on the playlist that contains the items, whose own ID is
        /// passed as their current parent. The first item alone decides the folder lookup and the
        /// destination, which is then applied to every item. An empty array throws.
        /// </summary>
        public int Restore(MediaItem[] colMediaItems)
        {

            SqlDataReader OriginalItemInfo;
            int newParent = -1;
            int CreatedParentItemID = -1;
            if (colMediaItems[0].OriginalParentID != null)
            {
                OriginalItemInfo = Data.LoadMediaItem(colMediaItems[0].OriginalParentID.Value, -1);
            }
            else
            {
                OriginalItemInfo = Data.LoadMediaItem(colMediaItems[0].ParentObject.MediaItemID, -1);
            }

            if (OriginalItemInfo.Read())
            {
                MediaPlayList OriginalParent = new MediaPlayList();
                OriginalParent.Load(OriginalItemInfo);
                if (OriginalParent.OriginalParentID == null)
                {
                    int intOriginalParentID = colMediaItems[0].OriginalParentID ?? colMediaItems[0].ParentObject.MediaItemID;

                    // If the item in the recycle bin parent, does not have an original parent (thus is not a playlist in the recycle bin) 
                    // Then just restore as is
                    foreach (MediaItem item in colMediaItems)
                    {   
                        Data.RestoreMediaItem(item.MediaItemID, MediaItemID, intOriginalParentID, MediaPlayListManager.ThisUser.ID);
                    }
                    newParent = intOriginalParentID;
                }
                else
                {
                    // Else if the playlist in the recyclebin was created because the original parent was moved to the recycling bin
                    // then create the chain of original parents and move the child 
                    int result = CreateOriginalParentPlaylists(OriginalParent, ref CreatedParentItemID);

                    // If the parent item still exists, use that item as the parent to move the child 
                    if (result != -1)
                    {
                        foreach (MediaItem item in colMediaItems)
                        {
       
                            Data.RestoreMediaItem(item.MediaItemID, MediaItemID, result, MediaPlayListManager.ThisUser.ID);
                        }
                        // If the child created a new playlist, then indicate that playlist as the parent
                        if (CreatedParentItemID != -1)
                        {
                            newParent = CreatedParentItemID;
                        }
                        else
                        {
                            newParent = result;
                        }
                    }
                }

            }
            OriginalItemInfo.Close();
            return newParent;

        }


        /// <summary>
        /// Runs when a new playlist is saved. nextID asks the database to place the row before the
        /// following sibling, or last when it is null. The returned id and seqId are stored before
        /// the loaded children are saved, because those children need this playlist's ID as their
        /// parent.
        /// </summary>
        protected override void DbInsert()
        {
            int? id;
            float seqId;

            int? nextID = ParentObject.GetNextID(this);

            Data.InsertMediaItem(out id, out seqId, MediaPlayListManager.ThisUser.ID,
                Name, Description, (int)ItemType, ParentObject.MediaItemID, inheritPermissions,
                    null, null, null, null, null,
                    null, 
                    null, null, null, nextID, isSystem);

            // update values
            this.id = id;
            this.seqId = seqId;

            // update children
            if (children != null)
            {
                foreach (MediaItem item in children)
                {
                    item.Save();
                }
            }
        }

        /// <summary>
        /// Writes the editable fields, including DeletedDate and OriginalParentID; id.Value throws
        /// InvalidOperationException if the playlist has never been inserted.
        /// </summary>
        protected override void DbUpdate()
        {
            Data.UpdateMediaItem(this.id.Value, MediaPlayListManager.ThisUser.ID, this.Name, this.Description, this.inheritPermissions,
                                null, null, null, null, null,
                                null,
                                null, null, null, this.DeletedDate, this.OriginalParentID);
        }

        #endregion

        #region XML Helpers
        /// <summary>
        /// The whole subtree is loaded first so nested playlists are exported with their items. The
        /// writer must be closed before the StringBuilder is read, so that buffered output is
        /// flushed into it.
        /// </summary>
        public string ExportToXML()
        {
            LoadAllMediaItems();

            StringBuilder sb = new StringBuilder();
            XmlWriter xml = XmlWriter.Create(sb);
            xml.WriteProcessingInstruction("xml", "version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"");
            ExportToXml(xml);
            xml.Close();

            return sb.ToString();
        }

        public void ExportToXML(string fileName)
        {
            System.IO.File.WriteAllText(fileName, ExportToXML());
        }

        /// <summary>
        /// bool.ToString yields "True" or "False", which matches the comparison ReadXmlNode makes.
        /// IsSystemPlayList is always written as "false", so imported copies are never system
        /// playlists. The Items element is left out when no children are loaded.
        /// </summary>
        internal override void WriteXml(XmlWriter xml)
        { 
            xml.WriteElementString("InheritPermissions", inheritPermissions.ToString());
            xml.WriteElementString("IsSystemPlayList", "false");
            xml.WriteElementString("HasChildren", hasChildren.ToString());

            if (children != null && children.Count > 0)
            {
                // add Items subelement
                xml.WriteStartElement("Items");
                foreach (MediaItem m in children)
                {
                    m.ExportToXml(xml);
                }
                xml.WriteEndElement();
            }            
        }

        public void CreateFromXML(string fileName)
        {
            CreateFromXMLString(System.IO.File.ReadAllText(fileName));
        }

        /// <summary>
        /// XmlResolver is null, so no external resources are fetched during parsing. A new playlist
        /// is added to this one's list before ReadXmlNode, because its Save needs GetNextID to find
        /// it in that list.
        /// </summary>
        internal void CreateFromXMLString(string xml)
        {
            XmlDocument doc = new XmlDocument();
            doc.XmlResolver = null;
            doc.LoadXml(xml);

            MediaPlayList m = new MediaPlayList();
            m.ParentObject = this;
            InnerList.Add(m);
            m.ReadXmlNode(doc.DocumentElement);
        }

        /// <summary>
        /// The flags become true only for the exact text "True"; a missing element makes the
        /// indexer return null and throws NullReferenceException. This playlist is saved before its
        /// children so that they have a parent ID. Each child is added to the list before it reads
        /// its node, because a playlist child saves itself inside ReadXmlNode. A child still new
        /// afterwards is saved here together with its children.
        /// </summary>
        internal override void ReadXmlNode(XmlNode node)
        {
            base.ReadXmlNode(node);

            this.inheritPermissions = node["InheritPermissions"].InnerText == "True";

            this.isSystem = node["IsSystemPlayList"].InnerText == "True";
            this.hasChildren = node["HasChildren"].InnerText == "True";

            this.Save();
            SaveChildren(node);

            foreach (XmlNode childNode in node.SelectNodes("Items/*"))
            {
                MediaItem child = CreateItemByType(childNode.Name);
                child.ParentObject = this;
                if (children == null)
                {
                    children = new List<MediaItem>();
                }
                children.Add(child);
                child.ReadXmlNode(childNode);
                if (child.IsNew)
                {
                    child.Save();
                    child.SaveChildren(childNode);
                }
            }

        }


        /// <summary>
        /// Maps an XML element name to its class; any other name throws.
        /// </summary>
        private static MediaItem CreateItemByType(string className)
        {
            switch (className)
            {
                case "VideoClip": return new VideoClip();
                case "MediaPlayList": return new MediaPlayList();
                case "Play": return new Play();
                default: throw new Exception("Not supported");
            }
        }
        #endregion

        /// <summary>
        /// The full subtree is loaded, and then the copy gets a new list of deep clones whose
        /// parent is set to the copy, so the clone and the original never share a children list.
        /// </summary>
        public override MediaItem Clone()
        {
            LoadAllMediaItems();
            MediaPlayList mi = (MediaPlayList)base.Clone();
            mi.children = new List<MediaItem>();
            foreach (MediaItem m in children)
            {
                MediaItem newItem = m.Clone();
                newItem.ParentObject = mi;
                mi.children.Add(newItem);
            }

            return mi;
        }

    }
}
