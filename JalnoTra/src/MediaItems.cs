/*
 * Presents a MediaPlayList as an indexable, enumerable collection of its media items. Lookups,
 * loading and inserts are forwarded to the playlist, and enumeration runs directly over the
 * playlist's InnerList. Remove and RemoveItems decide whether the recycle bin is used: an item
 * that already has a DeletedDate or an OriginalParentID is removed permanently, whatever the
 * caller asked.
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
     Guid("2D50AF6F-96F7-4f36-A494-63A32B26056F"),
     ClassInterface(ClassInterfaceType.AutoDual)]
    public class MediaItems : MarshalByRefObject, IEnumerable
    {
        MediaPlayList playList;

        internal MediaItems(MediaPlayList playList)
        {
            this.playList = playList;
        }

        public int Count
        {
            get { return playList.InnerList.Count; }
        }

        public MediaItem this[int index]
        {
            get { return playList.GetMediaItem(index); }
        }

        public MediaItem this[string name]
        {
            get { return playList.FindByName(name); }
        }

        public MediaItem GetMediaItem(int i)
        {
            return playList.GetMediaItem(i);
        }

        internal void LoadMediaItems()
        {
            playList.LoadMediaItems();
        }

        /// <summary>
        /// Public way to reload the playlist's items through the internal LoadMediaItems.
        /// </summary>
        public void Refresh()
        {
            this.LoadMediaItems();
        }

        public void Add(MediaItem newItem)
        {
            playList.Add(newItem);
        }

        public void Insert(MediaItem newItem, MediaItem item, NewItemLocation location)
        {
            playList.Insert(newItem, item, location);
        }

        public void Remove(MediaItem item, bool bMoveToRecycleBin)
        {
            if (item.DeletedDate.HasValue == true || item.OriginalParentID.HasValue == true) // request to remove a deleted item permanently from the database
            {
                playList.Remove(item, false);
            }
            else
            {
                playList.Remove(item, bMoveToRecycleBin);
            }
        }

        /// <summary>
        /// The first array element alone decides the removal mode for the whole batch; an empty
        /// array throws IndexOutOfRangeException before anything is removed.
        /// </summary>
        public void RemoveItems(MediaItem[] item, bool bMoveToRecycleBin)
        {
            if (item[0].DeletedDate.HasValue == true || item[0].OriginalParentID.HasValue == true) // request to remove a deleted item permanently from the database
            {
                playList.RemoveItems(item, false);
            }
            else
            {
                playList.RemoveItems(item, bMoveToRecycleBin);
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
