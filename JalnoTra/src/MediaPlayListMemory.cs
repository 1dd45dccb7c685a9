/*
 * Models a playlist node in an in-memory media tree: it holds an ordered list of child items and a
 * has-children flag read from the database, and it hands persistence, moves, copies, recycle-bin
 * deletes and restores to Data calls made with MediaPlayListManager.ThisUser.ID. The child list is
 * created on demand through InnerList or the MediaItemsMemory property. GetNextID, FindByName,
 * FindByID, Insert, Add, Remove and MoveHere use the children field directly, so one of those
 * accessors or LoadMediaItems must run first, or they hit a null list. Permission checks combine
 * the Permissions collection with group membership from the security manager. XML export walks the
 * tree after LoadAllMediaItems, and import rebuilds children from each node's Items element.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Data;
using System.Data.SqlClient;
using System.Xml;

using System.Runtime.InteropServices;

namespace JalnoTra
{
	[Guid("B4F7BFAD-7113-4ac1-83A2-FC0FAA036A45")]
	[ClassInterfaceAttribute(ClassInterfaceType.AutoDual)]
	[ComVisible(true)]
	public class MediaPlayListMemory : MediaItemMemory
	{			
        #region private vars
        /// <summary>
        /// Null means the list has not been set up yet; the lazy accessors and LoadMediaItems test
        /// for that.
        /// </summary>
        List<MediaItemMemory> children = null;
        private Permissions permissions = null;
        private bool inheritPermissions = false;
        /// <summary>
        /// Collection wrapper around this playlist, built once in the constructor and handed out by
        /// the MediaItemsMemory property.
        /// </summary>
        MediaItemsMemory itemsProxy = null;        
        private bool isSystem = false;
        /// <summary>
        /// Taken from the database row or from XML and then kept by hand: Add, Insert, CopyHere and
        /// MoveHere set it, and Remove clears it when the list empties. It is not computed from
        /// children, so it can be true while children is still null.
        /// </summary>
        private bool hasChildren = false;
        #endregion private vars

        #region constructor(s)		
        public MediaPlayListMemory()
		{
			itemsProxy = new MediaItemsMemory(this);
		}
		#endregion constructor(s)

		#region internal properties		
		internal override MediaType ItemType
		{
			get
			{
				return MediaType.PlayList;
			}            
        }

        /// <summary>
        /// Guarantees a non-null list before returning it, which the index-based GetMediaItem
        /// relies on.
        /// </summary>
        internal List<MediaItemMemory> InnerList
        {
            /*
             * Lazy load children
             */
            get
            {
                if (this.children == null)
                {
                    LoadMediaItems();
                }
                return children;
            }
        }
        #endregion internal properties

        #region public properties
        public bool HasChildren
        {
            get { return this.hasChildren; }
        }

        public bool IsSystemPlaylist
        {
            get
            {
                return isSystem;
            }
        }

        /// <summary>
        /// Ensures children exists before returning the proxy, so callers that go through the proxy
        /// never see a null inner list.
        /// </summary>
        public MediaItemsMemory MediaItemsMemory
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
        #endregion public properties
        
		#region public methods
		/// <summary>
		/// Builds a backslash-separated path by walking parent links upward, loading a parent from
		/// the database when ParentObject is null. Example: Clips under Sports under the system
		/// Root playlist gives "Clips", then "Sports\Clips", and the loop stops at Root without
		/// adding its name. It returns null if a loaded parent is not a playlist, and an empty
		/// string on any exception, such as a lookup that finds no row.
		/// </summary>
		public string GetPlaylistPath()
		{
			try
			{
				MediaPlayListMemory playlist = this;
				string path = "";
				int parentID=-1;
				while (playlist != null)
				{
					if (path != "")
						path = playlist.Name + @"\" + path;
					else
						path = playlist.Name;

					// parentID keeps its previous value when ParentID has no value, and the
					// database load below uses whatever it holds.
					if (playlist.ParentID.HasValue)
						parentID = playlist.ParentID.Value;
					playlist = playlist.ParentObject;

                    /*
                     * Parent is not in memory - load it from the database
                     */
                    if (playlist == null)
                    {
                        SqlDataReader sqlReader = Data.LoadMediaItem(parentID, MediaPlayListManager.ThisUser.ID);
                        sqlReader.Read();
                        if ((MediaType)sqlReader["MediaTypeID"] != MediaType.PlayList)
                            return null;
                        MediaPlayListMemory plist = new MediaPlayListMemory();
                        plist.Load(sqlReader);
                        sqlReader.Close();

                        playlist = plist;
                    }

                    // The Root test needs both the exact name and the system flag, so a user
                    // playlist named Root still becomes part of the path.
                    if ((playlist != null) && (playlist.Name == "Root") && playlist.IsSystemPlaylist)
					{
						/*
						 * The name of the system Root playlist is not part of the path
						 */
						break;
					}
				}
				return path;										
			}
			catch (Exception)
			{				
				//don't return error, because it is not critical
				return "";
			}			
		}

		/// <summary>
		/// Goes through InnerList, so the list exists, but an index at or past Count throws
		/// ArgumentOutOfRangeException.
		/// </summary>
		internal MediaItemMemory GetMediaItem(int i)
		{
			/*
			 * This function doesn't do any checking, make sure i is less than children's count
			 */
			return InnerList[i];
		}

		/// <summary>
		/// Finds the sibling that follows item. For children [A, B, C], B gives C's MediaItemID and
		/// C gives null. DbInsert passes this value as nextID, and item must already be in the list
		/// or an exception is thrown.
		/// </summary>
		internal int? GetNextID(MediaItemMemory item)
		{
			int pos = children.IndexOf(item);
			
			if (pos == -1)
			{
				throw new Exception("No item found");
			}
			if (pos < children.Count - 1)
				return children[pos + 1].MediaItemID;
			else
				return null;
		}

		/// <summary>
		/// Lazily loads the entries from the database on first read. A set replaces them without
		/// touching the database.
		/// </summary>
		public Permissions Permissions
		{
			get
			{
				if (permissions == null)
				{
					permissions = new Permissions(MediaItemID);
				}
				return permissions;
			}
			set
			{
				permissions = value;
			}
		}

		public bool InheritPermissions
		{
			get
			{
				return inheritPermissions;
			}
			// Nothing happens when the value is unchanged. Otherwise the field changes first, and
			// if base.PropertyChanged throws, the old value is put back before the exception is
			// rethrown.
			set
			{
				if (inheritPermissions != value)
				{
					inheritPermissions = value;
					try
                    {
                        base.PropertyChanged("InheritPermissions");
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
        /// Checks every entry whose user name matches, either directly or through a group that
        /// contains a user of the same name. Any matching Deny returns false at once, whatever its
        /// position, and otherwise the result is true only if at least one match says Allow.
        /// Example: an Allow on a group and a Deny on the user for the same right gives false.
        /// Rights values that are neither Allow nor Deny leave the result unchanged.
        /// </summary>
        public bool doesUserHavePermission(UserGroup user, Enum.RightTypes rightType)
        {
            Permission p;
            bool bHavePermission = false;
            UserGroups grps = null;
            bool bIsUserPartOfGroup = false;

            for (int i = 0; i < this.Permissions.Count; i++)
            {
                bIsUserPartOfGroup = false;
                p = Permissions.Item(i);
                // Group entries are expanded through the security manager, and users are compared
                // by name, not by ID.
                if (p.User.IsGroup)
                {
                    grps = MediaPlayListManager.SecurityMgr.GetUsersInGroup(p.User);
                    if (grps != null)
                    {
                        for (int j = 0; j < grps.Count; j++)
                        {
                            if (user.Name == grps.Item(j).Name)
                            {
                                bIsUserPartOfGroup = true;
                                break;
                            }
                        }
                    }                    
                }

                if (user.Name == p.User.Name || bIsUserPartOfGroup)
                {
                    switch (rightType)
                    {
                        case Enum.RightTypes.ModifyPermissions:
                            if (p.ModifyPermissionsRightsID == Enum.Rights.Deny)
                                return false;
                            else if (p.ModifyPermissionsRightsID == Enum.Rights.Allow)
                                bHavePermission = true;
                            break;

                        case Enum.RightTypes.Create:
                            if (p.CreateRightsID == Enum.Rights.Deny)
                                return false;
                            else if (p.CreateRightsID == Enum.Rights.Allow)
                                bHavePermission = true;
                            break;
                        case Enum.RightTypes.Delete:
                            if (p.DeleteRightsID == Enum.Rights.Deny)
                                return false;
                            else if (p.DeleteRightsID == Enum.Rights.Allow)
                                bHavePermission = true;
                            break;
                        case Enum.RightTypes.Edit:
                            if (p.EditRightsID == Enum.Rights.Deny)
                                return false;
                            else if (p.EditRightsID == Enum.Rights.Allow)
                                bHavePermission = true;
                            break;
                        case Enum.RightTypes.Read:
                            if (p.ReadRightsID == Enum.Rights.Deny)
                                return false;
                            else if (p.ReadRightsID == Enum.Rights.Allow)
                                bHavePermission = true;
                            break;
                    }
                }
            }
            return bHavePermission;
        }
        #endregion public methods

		#region internal methods
		/// <summary>
		/// Extends the base row load with the playlist columns. InheritPermissions and IsSystem are
		/// cast straight to bool, while a NULL HasChildren is read as false.
		/// </summary>
		override internal void Load(SqlDataReader rdr)
		{
			base.Load (rdr);
			inheritPermissions = (bool)rdr["InheritPermissions"];
			isSystem = (bool)rdr["IsSystem"];
            if (Data.IsDBNull(rdr, "HasChildren"))
            {
                this.hasChildren = false;
            }
            else
            {
                this.hasChildren = Convert.ToBoolean(rdr["HasChildren"]);
            }
        }

        /// <summary>
        /// Creates an empty list on first call and clears it on later calls. It reads no rows
        /// itself.
        /// </summary>
        internal void LoadMediaItems()
        {
            if (children == null)
            {
                children = new List<MediaItemMemory>();
            }
            else
            {
                children.Clear();
            }
        }
        /*
         * Recursively loads all play lists and items
         */
        public void LoadAllMediaItems()
        {            
           this.LoadMediaItems();            
           // Depth-first: each child that is a playlist repeats the same step on its own list.
           foreach (MediaItemMemory item in children)
           {               
               if (item.ItemType == MediaType.PlayList)
               {                   
                   ((MediaPlayListMemory)item).LoadAllMediaItems();
               }               
           }            
        }

		private SqlDataReader LoadChildren()
		{
			return Data.GetMediaItems(MediaItemID, MediaPlayListManager.ThisUser.ID);
		}

		/// <summary>
		/// Maps a numeric MediaType to its memory class. Any other value throws "Unknown type".
		/// </summary>
		internal static MediaItemMemory CreateItem(int type)
		{
			switch ((MediaType)type)
			{
				case MediaType.PlayList:
					return new MediaPlayListMemory();					
				case MediaType.VideoClip:
					return new VideoClipMemory();
				case MediaType.Play:
					return new PlayMemory();
			}
			throw new Exception("Unknown type");
		}
		/// <summary>
		/// Linear, case-sensitive search of children that returns the first item whose Name
		/// matches, or null.
		/// </summary>
		internal MediaItemMemory FindByName(string name)
		{   
			for(int i= 0; i < children.Count; i++)
			{
				MediaItemMemory item = children[i]; 
                if (name == item.Name)
					return item;
			}
			return null;
		}
		/// <summary>
		/// Returns the first child with the given MediaItemID, or null. children must already
		/// exist.
		/// </summary>
		internal MediaItemMemory FindByID(int mediaItemID)
		{   
			for(int i= 0; i < children.Count; i++)
			{
				MediaItemMemory item = children[i]; 
				if(mediaItemID == item.MediaItemID)
					return item;
			}
			return null;
		}
		/// <summary>
		/// Places newItem next to an existing child. Example: for [A, B, C], anchoring on B gives
		/// index 1, so Before inserts at 1 and After inserts at 2, giving [A, B, new, C]. A
		/// location other than Before or After adds nothing.
		/// </summary>
		internal void Insert(MediaItemMemory newItem, MediaItemMemory item, NewItemLocation location)
		{
			if(item == null)
				throw new Exception("You have to specify the existing item");
			int i = children.IndexOf(item);
			if(i == -1)
				throw new Exception("Item to insert to before or after does not belong to this folder");
			
			if(location == NewItemLocation.Before)
			{
				Insert(i, newItem);
                return;
			}
			if(location == NewItemLocation.After)
			{
				Insert(i + 1, newItem);
            }
		}
		/// <summary>
		/// Sets the parent link before appending so the item can reach this playlist right away,
		/// then marks the playlist as non-empty.
		/// </summary>
		internal void Add(MediaItemMemory newItem)
		{	
			newItem.ParentObject = this;
			children.Add(newItem);
		    try
			{
				if (!hasChildren)
					hasChildren = true;
			}
			catch (Exception e)
			{
				children.Remove(newItem);
				throw e;
			}
		}

		/// <summary>
		/// Same as Add but at a given position. pos may equal Count, which appends; that is how
		/// After works on the last child.
		/// </summary>
		private void Insert(int pos, MediaItemMemory newItem)
		{
			newItem.ParentObject = this;
			children.Insert(pos, newItem);
			if (!hasChildren)
				hasChildren = true;
		}
		
		/// <summary>
		/// Deletes a child that must belong to this list; a foreign item throws. With the
		/// recycle-bin option, the item is moved under the current user's system Recycle Bin
		/// playlist instead of being deleted outright.
		/// </summary>
		internal void Remove(MediaItemMemory item, bool bMoveToRecycleBin)
		{
			if (children.Contains(item))
			{	
                if (bMoveToRecycleBin)
                {                    
                    // Loads the user's root playlist directly from the database to search its
                    // children for the Recycle Bin.
                    SqlDataReader rdr = Data.LoadMediaItem(MediaPlayListManager.ThisUser.RootMediaItemID, MediaPlayListManager.ThisUser.ID);
                    rdr.Read();
                    MediaType mType = (MediaType)rdr["MediaTypeID"];

                    MediaPlayListMemory root = new MediaPlayListMemory();
                    root.Load(rdr);
                    rdr.Close();

                    root.LoadMediaItems();
                    MediaPlayListMemory recylePlaylist = null;
                    bool bFoundIt = false;
                    foreach (MediaItemMemory itemMem in root.children)
                    {
                        if (itemMem.ItemType == MediaType.PlayList)
                        {
                            recylePlaylist = (MediaPlayListMemory) itemMem;
                            // Both the exact name and the system flag must match, so a user
                            // playlist called Recycle Bin is passed over.
                            if (recylePlaylist.Name == "Recycle Bin" && recylePlaylist.IsSystemPlaylist)
                            {
                                bFoundIt = true;
                                break;
                            }
                        }
                    }
                    if (!bFoundIt)
                    {
                        throw new Exception("Recycle Bin for current user was not found");
                    }
                    
                    // A playlist is moved straight into the Recycle Bin. Any other item goes into
                    // a per-parent subfolder there.
                    if (item.ItemType == MediaType.PlayList)
                    {
                        /*
                         * Playlists get moved directly to the Recyle bin
                         */
                        try
                        {
                            Data.DeleteMediaItem(item.MediaItemID, MediaPlayListManager.ThisUser.ID, recylePlaylist.MediaItemID);                            
                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }
                    }
                    else
                    {
                        /*
                         * Media Items get moved to the playlist subfolder in the Recycle Bin
                         * that looks like this:
                         * subfolder name = ParentPayListName (ParentID)
                         */
                        string subFolderName = item.ParentObject.Name + " (" + item.ParentObject.id + ")";
                        MediaPlayListMemory subFolder = null;

                        /*
                         * Load children objects of the recycle bin
                         */
                        recylePlaylist.LoadMediaItems();

                        /*
                         * Check whether subfolder already exists
                         */
                        subFolder = (MediaPlayListMemory)recylePlaylist.FindByName(subFolderName);
                        // Looks for a subfolder named after the parent's name and id, such as
                        // "News (42)" for parent News with id 42. If none exists, a new inheriting
                        // playlist with the parent's description is added to the Recycle Bin and
                        // stamped with DeletedDate.
                        if (subFolder == null)
                        {
                            subFolder = new MediaPlayListMemory();
                            subFolder.Name = subFolderName;
                            subFolder.Description = item.ParentObject.Description;
                            subFolder.InheritPermissions = true;
                            recylePlaylist.MediaItemsMemory.Add(subFolder);
                            subFolder.DeletedDate = DateTime.Now;
                        }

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
                    // A permanent delete passes -1 as the target, and only this branch also
                    // removes the item from the in-memory list.
                    Data.DeleteMediaItem(item.MediaItemID, MediaPlayListManager.ThisUser.ID, -1);
                    children.Remove(item);
                }
				// Clears the flag once the list is empty, which keeps HasChildren in step with the
				// list.
				if (children.Count == 0 && hasChildren)
					hasChildren = false;
			}
			else
			{
				throw new Exception("Item does not belong to the collection");
			}
		}
		/// <summary>
		/// Should NEVER be called!
		/// </summary>
		public void SortChildPlaylists()
        {
            Data.SortChildPlaylists(MediaItemID);
        }
		/// <summary>
		/// Resequences media items based on the first story entry's source sequential number
		/// </summary>
		public void ResequencePlaylist()
        {
            Data.ResequencePlaylist(MediaItemID);
        }

		/// <summary>
		/// Copies object, including its permissions and children to a specified location
		/// </summary>
		/// <param name="ItemToMove"></param>
		/// <param name="TargetParent"></param>
		public void CopyHere(MediaItem ItemToMove, MediaPlayList TargetParent, bool bCopyAnnotations)
		{
			// Only the database copy happens here, with no change to any in-memory list. The
			// has-children flag is set on this instance, not on TargetParent.
			Data.CopyMediaItem(ItemToMove.MediaItemID, TargetParent.MediaItemID, MediaPlayListManager.ThisUser.ID, bCopyAnnotations);
			if (!this.hasChildren)
				this.hasChildren = true;
		}

		/// <summary>
		/// Moves media items
		/// </summary>
		/// <param name="ItemToMove"></param>
		/// <param name="TargetParent"></param>
		/// <param name="AdjacentItem">Previous or Next Item relative to the current position, or null if the item is to be moved into the very bottom of the playlist</param>
		/// <param name="location">Local effective only when the AdjacentItem != null. If Before, it'll be inserted before the AdjacentItem, otherwise it'll be inserted after. </param>
		public void MoveHere(MediaItemMemory ItemToMove, MediaPlayListMemory TargetParent, MediaItemMemory AdjacentItem, NewItemLocation location)
		{
			// k stays -1 without an adjacent item. The adjacent item must be a child of this
			// playlist, not of TargetParent.
			int k = -1;
            if (AdjacentItem != null)
			    k = children.IndexOf(AdjacentItem);
			if (AdjacentItem != null && k == -1)
				throw new Exception("Adjacent item to move does not belong to this playlist");

            if ((ItemToMove is MediaPlayListMemory) && ((MediaPlayListMemory)ItemToMove).IsSystemPlaylist)
                throw new Exception("System playlists can't be moved.");
            
			bool bBefore;
			// Any location other than Before is treated as After.
			if (location == NewItemLocation.Before)
				bBefore = true;
			else
				bBefore = false;
			
			// Restoring takes precedence: an item with a DeletedDate moving into a playlist
			// without one is restored, and AdjacentItem is then ignored. Otherwise -1 as the
			// adjacent ID means the bottom of the target.
			if (ItemToMove.DeletedDate != null && TargetParent.DeletedDate == null)
			{
				/*
				 * Moving something out of the Recycle Bin (restoring)
				 */
				Data.RestoreMediaItem(ItemToMove.MediaItemID, ItemToMove.ParentObject.MediaItemID, TargetParent.MediaItemID, MediaPlayListManager.ThisUser.ID);
			}
			else if (AdjacentItem == null)
			{
				/*
				 * Moving the item into a playlist that is empty or moving to the bottom of it
				 */
				Data.MoveMediaItem(ItemToMove.MediaItemID, ItemToMove.ParentObject.MediaItemID, TargetParent.MediaItemID, -1, bBefore, MediaPlayListManager.ThisUser.ID);
			}
			else
			{
				/*
				 * Moving the item from one playlist to another or within the same playlist
				 */
				Data.MoveMediaItem(ItemToMove.MediaItemID, ItemToMove.ParentObject.MediaItemID, TargetParent.MediaItemID, AdjacentItem.MediaItemID, bBefore, MediaPlayListManager.ThisUser.ID);
			}

			// As in CopyHere, only the database is changed, and the flag is set on this instance.
			if (!this.hasChildren)
				this.hasChildren = true;
		}

		/// <summary>
		/// Restores this item to its original parent, or to its current parent when no original is
		/// recorded, and returns the ID restored to, or -1. If the parent row isn't found, nothing
		/// is restored and -1 is returned.
		/// </summary>
		public int Restore()
		{
			int iRestoreToID = -1;
			int iNewParentID = -1;

            SqlDataReader rdr;
            // The parent row is read with -1 as the user ID.
            if (OriginalParentID != null)
                rdr = Data.LoadMediaItem((int)OriginalParentID, -1);
            else
                rdr = Data.LoadMediaItem(ParentObject.MediaItemID, -1);
            
			if (rdr.Read())
			{
				MediaPlayList pList = new MediaPlayList();
				pList.Load(rdr);

				/*
				 * This is the condition that checks whether original parent playlist still exists
				 */
				if (pList.OriginalParentID == null)
				{
					/*
					 * Restore it normally
					 */					
					Data.RestoreMediaItem(MediaItemID, ParentObject.MediaItemID, OriginalParentID ?? ParentObject.MediaItemID, MediaPlayListManager.ThisUser.ID);
					// The parent has no OriginalParentID of its own, so the item is restored
					// directly there, and that ID is returned.
					iRestoreToID = OriginalParentID ?? ParentObject.MediaItemID;
                }
				else
				{
					// The parent itself has an OriginalParentID, so CreateOriginalParentPlaylists
					// supplies a new parent ID and may fill iRestoreToID through the ref argument.
					// A result of -1 skips the restore.
					iNewParentID = CreateOriginalParentPlaylists(pList, ref iRestoreToID);
                    if (iNewParentID != -1)
                    {
                        Data.RestoreMediaItem(MediaItemID, ParentObject.MediaItemID, iNewParentID, MediaPlayListManager.ThisUser.ID);
                        // The new parent's ID is returned only when the helper left iRestoreToID
                        // at -1.
                        if (iRestoreToID == -1)
                            iRestoreToID = iNewParentID;
                    }
                }			
			}
			
			rdr.Close();
			return iRestoreToID;			
		}
		/// <summary>
		/// Batch form of Restore. The first element alone decides the target parent, and every
		/// element is restored there, so an empty array throws at index 0.
		/// </summary>
		public int Restore(MediaItem[] colMediaItems)
		{            
			int iRestoreToID = -1;
			int iNewParentID = -1;


            SqlDataReader rdr;
            if (colMediaItems[0].OriginalParentID != null)
                rdr = Data.LoadMediaItem((int)colMediaItems[0].OriginalParentID, -1);
            else
                rdr = Data.LoadMediaItem(colMediaItems[0].ParentObject.MediaItemID, -1);

            /* in order to restore with multiple selections, we must 
             * assume they orginated from the same playlist,
             * the first item in the collection determines that folder            
             */           
			if (rdr.Read())
			{
				MediaPlayList pList = new MediaPlayList();
				pList.Load(rdr);

				/*
				 * This is the condition that checks whether original parent playlist still exists
				 */
				if (pList.OriginalParentID == null)
				{
					/*
					 * Restore it normally
					 */
                    int iRestoreTo = colMediaItems[0].OriginalParentID ?? colMediaItems[0].ParentObject.MediaItemID;
                    foreach (MediaItem item in colMediaItems)
                    {
                        // The current parent passed for each item is this playlist's MediaItemID,
                        // not the item's own ParentObject.
                        Data.RestoreMediaItem(item.MediaItemID, MediaItemID, iRestoreTo, MediaPlayListManager.ThisUser.ID);
                    }
					
					iRestoreToID = iRestoreTo;
				}
				else
				{
					iNewParentID = CreateOriginalParentPlaylists(pList, ref iRestoreToID);
                    if (iNewParentID != -1)
                    {
                        foreach (MediaItem item in colMediaItems)
                        {
                            Data.RestoreMediaItem(item.MediaItemID, MediaItemID, iNewParentID, MediaPlayListManager.ThisUser.ID);
                        }
                        if (iRestoreToID == -1)
                            iRestoreToID = iNewParentID;
                    }
				}			
			}
			
			rdr.Close();
			return iRestoreToID;			
		}

		/// <summary>
		/// Inserts this playlist before its next sibling and receives the new id and seqId through
		/// out parameters. It requires this playlist to already be in its parent's children,
		/// because GetNextID throws otherwise.
		/// </summary>
		override protected void DbInsert()
		{	
			int? nextID = this.ParentObject.GetNextID(this);
			Data.InsertMediaItem(out id, out seqId, MediaPlayListManager.ThisUser.ID, Name, Description, (int)ItemType,
				this.ParentObject.MediaItemID, this.InheritPermissions, null,
				null, null, null, null, null, null, null,
				null, nextID, isSystem);
			
			// Children are saved only after the insert, because a child playlist reads
			// ParentObject.MediaItemID in its own DbInsert. Children that were never loaded are
			// skipped.
			if (children == null)
				return;
			foreach (MediaItemMemory item in children)
			{
				item.Save();
			}
		}
		/// <summary>
		/// Writes the editable playlist fields along with DeletedDate and OriginalParentID. The
		/// other media fields are sent as null.
		/// </summary>
		override protected void DbUpdate()
		{
            Data.UpdateMediaItem((int) id, MediaPlayListManager.ThisUser.ID, 
                Name, Description, inheritPermissions,
				null, null, null, null, null,
				null, null, null, null, DeletedDate,
				OriginalParentID);
		}
		#endregion internal methods
		
		#region Xml-related stuff
		/*
		 * Xml-related methods
		 */
		public string ExportToXML()
		{
			// Loads the whole subtree first, so the export covers whatever the children lists
			// hold.
			LoadAllMediaItems();

			StringBuilder sb = new StringBuilder();
			XmlWriter xml = XmlWriter.Create(sb);
			// Writes the declaration by hand as the first node.
			xml.WriteProcessingInstruction("xml", "version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"");
			ExportToXml(xml);
			// Closing the writer flushes its buffered output into the StringBuilder, which must
			// happen before ToString.
			xml.Close();
			return sb.ToString();
		}
		
		public void ExportToXML(string fileName)
		{			
			// File.WriteAllText overwrites any existing file.
			System.IO.File.WriteAllText(fileName, ExportToXML());
		}

		internal override void WriteXml(XmlWriter xml)
		{
			// bool.ToString yields "True" or "False", which matches the exact "True" comparison in
			// ReadXmlNode.
			xml.WriteElementString("InheritPermissions", inheritPermissions.ToString());
			// Always written as false, so a system playlist comes back from an import as
			// non-system.
			xml.WriteElementString ("IsSystemPlayList", "false");
			xml.WriteElementString("HasChildren", hasChildren.ToString());
			// The Items element is left out when children is null or empty.
			if (children == null || children.Count == 0)
				return;
			xml.WriteStartElement("Items");
			foreach(MediaItemMemory m in children)
			{
				m.ExportToXml(xml);
			}
			xml.WriteEndElement();			
		}

		public void CreateFromXML(string fileName)
		{
			CreateFromXMLString(System.IO.File.ReadAllText(fileName));
		}
		public void CreateFromXMLString(string xml)
		{
			XmlDocument doc = new XmlDocument();
			doc.LoadXml(xml);
			ReadXmlNode(doc.DocumentElement);
		}

		internal override void ReadXmlNode(XmlNode node) 
		{
			base.ReadXmlNode(node);
			// Missing elements fall back to defaults: InheritPermissions true, IsSystemPlayList
			// false, HasChildren true. Any text other than "True" reads as false.
			inheritPermissions = (node["InheritPermissions"] != null) ? 
				(node["InheritPermissions"].InnerText == "True") : true;
			isSystem = (node["IsSystemPlayList"] != null) ? 
				(node["IsSystemPlayList"].InnerText == "True") : false;
			hasChildren = (node["HasChildren"] != null) ? 
				(node["HasChildren"].InnerText == "True") : true;
			/*
			 * Proceed with loading children, not constructing standard dom tree,
			 * because we want to have an option to process a single selected playlist too
			 */
			XmlNodeList list = node.SelectNodes("Items/*");
			// Each element under Items becomes a child of the class named by the element. The
			// parent link is set and the child is appended before the child reads its own node,
			// which recurses for nested playlists. Children are appended to any existing list, not
			// put in place of it.
			foreach(XmlNode n in list)
			{
				MediaItemMemory item = CreateItemByType(n.Name);
				item.ParentObject = this;
				if (children == null)
				{
					children = new List<MediaItemMemory>();
				}								
				children.Add(item);
				item.ReadXmlNode(n);
				item.SaveChildren(n);
			}			
		}
		/// <summary>
		/// Element names are matched exactly and case-sensitively. Any other name throws "Not
		/// supported".
		/// </summary>
		private static MediaItemMemory CreateItemByType(string className) 
		{
			switch (className)
			{
				case "VideoClip":
					return new VideoClipMemory();
				case "MediaPlayList":
					return new MediaPlayListMemory();
				case "Play":
					return new PlayMemory();
				default:
					throw new Exception("Not supported");
			}
		}
		#endregion Xml-related stuff

        public override MediaItemMemory Clone()
        {
            return this;
        }
    }
}
