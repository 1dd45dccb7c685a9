/*
 * Keeps one media item's overlays in a hashtable keyed by overlay ID, loading them from the
 * database and saving or deleting each through the data layer as it is added or removed. The
 * collection is its own enumerator: GetEnumerator resets and returns this same object, so two
 * loops over it at once share one cursor. Every change to the table replaces the dictionary
 * enumerator and puts the cursor back at -1, because an enumerator over a changed Hashtable throws
 * on its next move. Item picks by position in the hashtable's own order, which is not guaranteed
 * to follow insertion or ID order.
 */
using System;
using System.Collections;
using System.Runtime.Remoting;
using System.Xml;


namespace JalnoTra {
	/// <summary>
	/// This object is a collection of Overlays
	/// </summary>
	public class Overlays : MarshalByRefObject, IEnumerator , IEnumerable {
		private int m_MediaItemID;
		private Hashtable m_Overlays = new Hashtable();
		private IDictionaryEnumerator de;	
        private int position = -1;
        public IEnumerator GetEnumerator() {
            Reset();
            return this;
        }

        public bool MoveNext() {
            position++;
            // The position counter, not de.MoveNext's result, decides the end: with 2 entries,
            // positions 0 and 1 return true and position 2 returns false.
            if (position < m_Overlays.Count) {
                de.MoveNext();
                return true;
            }
            else { return false; }
        }

        /// <summary>
        /// Creates the dictionary enumerator on first use, then rewinds it so the next MoveNext
        /// lands on the first entry.
        /// </summary>
        public void Reset() {
            position = -1;
            if (de == null) {
                de = m_Overlays.GetEnumerator();
            }
            de.Reset();
        }

        public object Current {
            get { return (de.Value); }
        }
		/// <summary>
		/// Creates a Overlays object.
		/// </summary>
		/// <param name="MediaItemID"></param>
		public Overlays( int MediaItemID ) {
			m_MediaItemID = MediaItemID;
		}
		
		/// <summary>
		/// Count returns the number of Overlay objects to be found in this collection
		/// </summary>
		public int Count {
			get {
				return m_Overlays.Count;
			}
		}
		/// <summary>
		/// Returns the backing hashtable itself, not a copy.
		/// </summary>
		public Hashtable overlays {
			get { return m_Overlays;}
		}
		/// <summary>
		/// Item allows you to access the various Overlay objects
		/// </summary>
		/// <param name="Index">The Index</param>
		/// <returns></returns>
		public Overlay Item( int Index ) {
			try {
				return GetOverlayByIndex( Index );
			}
			catch( Exception exc ){
			    throw exc;
			}
        }

        //we want to add a OverlayInfo object to our collection
        public void Add( Overlay overlay ){
			try {
				// The database save runs first, so if it throws nothing is added to memory;
				// Hashtable.Add then throws if the ID is already present.
				Data.SaveOverlay(overlay, m_MediaItemID, MediaPlayListManager.ThisUser.ID);
				m_Overlays.Add(overlay.ID, overlay);
                de = m_Overlays.GetEnumerator();
                position = -1;
            }
            catch (Exception exc) {
                throw exc;
            }

        }

		public void Load(){
			try {
				System.Data.SqlClient.SqlDataReader rdr = Data.GetOverlays(m_MediaItemID);
				while(rdr.Read()){
					object img = rdr["Image"];
					// Each row's OverlayID is used as both key and ID, so a repeated ID throws
					// from Hashtable.Add; the Image column is cast straight to byte[], so a NULL
					// image fails the cast.
					m_Overlays.Add((int)rdr["OverlayID"], new Overlay((int)rdr["OverlayID"], (int)rdr["Frame"], (int)rdr["Duration"], (byte[])img, m_MediaItemID));
				}
				rdr.Close();
                de = m_Overlays.GetEnumerator();
                position = -1;

			}
			catch (Exception ex) {
				throw ex;
			}
		}
		/// <summary>
		/// Adds to memory only, with no database save.
		/// </summary>
		public void Load(Overlay overlay) {
			m_Overlays.Add(overlay.ID, overlay);
            de = m_Overlays.GetEnumerator();
            position = -1;
		}
		public void Remove(Overlay overlay) {
			try {
				// The database delete runs first; if it throws, the overlay stays in the table.
				Data.DeleteOverlay(overlay.ID);
				m_Overlays.Remove(overlay.ID);
                de = m_Overlays.GetEnumerator();
                position = -1;
			}
			catch (Exception ex) {
				throw ex;
			}
		}
		/* Private Methods */

		/// <summary>
		/// A private method to get a particular Overlay object
		/// </summary>
		/// <param name="Index"></param>
		/// <returns></returns>
		private Overlay GetOverlayByIndex( int Index ) {
          // Uses its own enumerator so the shared cursor is untouched; with 3 entries, Index 1
          // returns the second value yielded, and an Index below 0 or above 2 matches nothing and
          // throws.
          IDictionaryEnumerator enumerator = m_Overlays.GetEnumerator();
          Overlay overlayFound = null;
            try {
                for (int x = 0; x < m_Overlays.Count; x++) {
                    enumerator.MoveNext();
                    if (x == Index) {
                        overlayFound = (Overlay)enumerator.Value;
                    }
                }
                if (overlayFound == null) {
                    throw new Exception(Index.ToString() + " is out of range.");
                }
                return overlayFound;
            }
            catch (Exception exc) {
                throw exc;
            }
        }

        internal void WriteXml(XmlWriter xml) {
            // An empty collection writes no element at all, so a missing Overlays element means
            // none.
            if (Count > 0) {
                xml.WriteStartElement("Overlays");
                xml.WriteAttributeString("Count", Count.ToString());
                foreach (Overlay ov in m_Overlays.Values) {
                    ov.WriteXml(xml);
                }
                xml.WriteEndElement();
            }
        }
        internal void ReadXmlNode(XmlNode node) {
            // Each child goes through Add, so every overlay read from XML is passed to
            // Data.SaveOverlay under this collection's media item ID.
            foreach (XmlNode overlayNode in node.ChildNodes) {
                Overlay overlay = new Overlay();
                overlay.ReadXmlNode(overlayNode);
                Add(overlay);
            }
        }
    }


}
