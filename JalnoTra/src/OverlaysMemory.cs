using System;
using System.Collections;
using System.Runtime.Remoting;
using System.Xml;


namespace JalnoTra {
    /// <summary>
    /// This object is a collection of Overlays
    /// </summary>
    public class OverlaysMemory : MarshalByRefObject, IEnumerator, IEnumerable {
        /// <summary>
        /// Overlays are keyed by overlay ID, so adding two overlays with the same ID throws from
        /// Hashtable.Add.
        /// </summary>
        private int m_MediaItemID;
        private Hashtable m_Overlays = new Hashtable();
        private IDictionaryEnumerator de;
        private int position = -1;
        /// <summary>
        /// The collection is its own enumerator, so two loops over it at once share one cursor and
        /// disturb each other.
        /// </summary>
        public IEnumerator GetEnumerator() {
            de = m_Overlays.GetEnumerator();
            position = -1;
            return this;
        }

        /// <summary>
        /// The position counter bounds the walk by Count, so MoveNext returns false once every
        /// stored overlay has been visited.
        /// </summary>
        public bool MoveNext() {
            position++;
            if (position < m_Overlays.Count) {
                de.MoveNext();
                return true;
            }
            else { return false; }
        }

        /// <summary>
        /// The dictionary enumerator is only created by Add, Load, Remove or GetEnumerator, so calling
        /// Reset on a fresh, empty collection throws on the null enumerator.
        /// </summary>
        public void Reset() {
            position = -1;
            de.Reset();
        }

        public object Current {
            get { return (de.Value); }
        }
        /// <summary>
        /// Creates a Overlays object.
        /// </summary>
        /// <param name="MediaItemID"></param>
        public OverlaysMemory(int MediaItemID) {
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
        /// This hands out the live Hashtable, so changes made through it bypass the enumerator
        /// reset done by Add and Remove.
        /// </summary>
        public Hashtable Annotations {
            get { return m_Overlays; }
        }
        /// <summary>
        /// Item allows you to access the various Overlay objects
        /// </summary>
        /// <param name="Index">The Index</param>
        /// <returns></returns>
        public OverlayMemory Item(int Index) {
            try {
                return GetOverlayByIndex(Index);
            }
            catch (Exception exc) {
                throw exc;
            }
        }

        //we want to add a OverlayInfo object to our collection
        public void Add(OverlayMemory overlay) {
            try {
                m_Overlays.Add(overlay.ID, overlay);
                // A Hashtable enumerator is invalid after the table changes, so a new one is taken
                // and the cursor rewound after every change.
                de = m_Overlays.GetEnumerator();
                position = -1;
            }
            catch (Exception exc) {
                throw exc;
            }

        }

        /// <summary>
        /// Load adds to the existing table rather than replacing it, so calling it twice throws on
        /// the first repeated overlay ID.
        /// </summary>
        public void Load() {
            try {
                System.Data.SqlClient.SqlDataReader rdr = Data.GetOverlays(m_MediaItemID);
                while (rdr.Read()) {
                    object img = rdr["Image"];
                    // The Image column is cast straight to byte[], so a NULL image in the database
                    // fails the cast.
                    m_Overlays.Add((int)rdr["OverlayID"], new OverlayMemory((int)rdr["OverlayID"], (int)rdr["Frame"], (int)rdr["Duration"], (byte[])img, m_MediaItemID));
                }
                rdr.Close();
                de = m_Overlays.GetEnumerator();
                position = -1;

            }
            catch (Exception ex) {
                throw ex;
            }
        }
        public void Load(OverlayMemory overlay) {
            m_Overlays.Add(overlay.ID, overlay);
            de = m_Overlays.GetEnumerator();
            position = -1;
        }
        /// <summary>
        /// The database row is deleted first, so if that call throws the overlay stays in memory.
        /// </summary>
        public void Remove(OverlayMemory overlay) {
            try {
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
        private OverlayMemory GetOverlayByIndex(int Index) {
            IDictionaryEnumerator enumerator = m_Overlays.GetEnumerator();
            OverlayMemory overlayFound = null;
            try {
                for (int x = 0; x < m_Overlays.Count; x++) {
                    enumerator.MoveNext();
                    if (x == Index) {
                        overlayFound = (OverlayMemory)enumerator.Value;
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

        /// <summary>
        /// When there are no overlays nothing is written, not even an empty Overlays element.
        /// </summary>
        internal void WriteXml(XmlWriter xml) {
            if (Count > 0) {
                xml.WriteStartElement("Overlays");
                xml.WriteAttributeString("Count", Count.ToString());
                foreach (OverlayMemory overlay in m_Overlays.Values) {
                    overlay.WriteXml(xml);
                }
                xml.WriteEndElement();
            }
        }
        /// <summary>
        /// Every child node is read as an Overlay element, so any other child node type makes the
        /// read fail.
        /// </summary>
        internal void ReadXmlNode(XmlNode node) {
            foreach (XmlNode overlayNode in node.ChildNodes) {
                OverlayMemory overlay = new OverlayMemory();
                overlay.ReadXmlNode(overlayNode);
                Add(overlay);
            }
        }
    }


}
