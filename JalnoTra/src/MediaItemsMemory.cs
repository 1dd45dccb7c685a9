/*
 * Works like MediaItems, but over a MediaPlayListMemory and its MediaItemMemory items; lookups,
 * loading and inserts are forwarded to that playlist. Its Remove tests for a non-empty
 * OriginalParentPath instead of OriginalParentID. That path costs one database read per ancestor
 * level and is empty unless the walk met an original parent.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;

namespace JalnoTra
{
    /// <summary>
    /// Summary description for MediaItems.
    /// </summary>
    /// 
    [ComVisible(true),
     Guid("1D50AF6F-96F7-4f36-A494-63A32B26056F"),
     ClassInterface(ClassInterfaceType.AutoDual)]
    public class MediaItemsMemory : MarshalByRefObject, IEnumerable
    {
        MediaPlayListMemory playList;

        internal MediaItemsMemory(MediaPlayListMemory playList)
        {
            this.playList = playList;
        }

        public int Count
        {
            get { return playList.InnerList.Count; }
        }

        public MediaItemMemory this[int index]
        {
            get { return playList.GetMediaItem(index); }
        }

        public MediaItemMemory this[string name]
        {
            get { return playList.FindByName(name); }
        }

        public MediaItemMemory GetMediaItem(int i)
        {
            return playList.GetMediaItem(i);
        }

        internal void LoadMediaItems()
        {
            playList.LoadMediaItems();
        }

        public void Refresh()
        {
            this.LoadMediaItems();
        }

        public void Add(MediaItemMemory newItem)
        {
            playList.Add(newItem);
        }

        public void Insert(MediaItemMemory newItem, MediaItemMemory item, NewItemLocation location)
        {
            playList.Insert(newItem, item, location);
        }

        /// <summary>
        /// DeletedDate is tested first, so an item already marked deleted skips the database reads
        /// of the path walk.
        /// </summary>
        public void Remove(MediaItemMemory item, bool bMoveToRecycleBin)
        {
            if (item.DeletedDate.HasValue == true || item.OriginalParentPath != "") // request to remove a deleted item permanently from the database
            {
                playList.Remove(item, false);
            }
            else
            {
                playList.Remove(item, bMoveToRecycleBin);
            }
        }

        #region IEnumerable Members

        public IEnumerator GetEnumerator()
        {
            return playList.InnerList.GetEnumerator();
        }

        #endregion
    }

}
