/*
 * Stores each link between one media item and an annotation definition, and keeps all the links of
 * one item in an ordered collection. The collection loads rows from the database into a
 * SortedDictionary. Add and Remove write to the database before they change the dictionary, and
 * SubmitCurrentOrder pushes every entry's AnnotationOrder back. Both classes serialize to and from
 * XML; the collection reads each entry back through Add, so entries from XML are inserted into the
 * database too. The collection can also be driven as its own IEnumerator, which depends on the
 * stored dictionary enumerator de that Load, Add and Remove set.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml;

namespace JalnoTra
{
    /// <summary>
    /// Summary description for MediaItemUserAnnotationDefinition.
    /// </summary>
    /// 
    [ComVisible(true),
     Guid("E77F9F29-DD99-4270-B655-E96655C23401"),
     ClassInterface(ClassInterfaceType.AutoDual)]
    public class MediaItemUserAnnotationDefinition : MarshalByRefObject
    {
        /// <summary>
        /// Row id of the link; together with the definition id it forms the collection's dictionary
        /// key.
        /// </summary>
        int m_ID;
        int m_MediaItemID;
        UserAnnotationDefinition m_UserAnnotationDefinition;
        /// <summary>
        /// -1 means no order was given; Add then uses the unordered insert, and WriteXml writes -1
        /// as it stands.
        /// </summary>
        int m_AnnotationOrder = -1;

        public MediaItemUserAnnotationDefinition()
        {
        }
        /// <summary>
        /// Leaves AnnotationOrder at -1; the overload below sets it.
        /// </summary>
        public MediaItemUserAnnotationDefinition(int ID, int MediaItemID, int UserAnnotationDefinitionID, string Annotationname, int Size)
        {
            m_ID = ID;
            m_MediaItemID = MediaItemID;
            m_UserAnnotationDefinition = new UserAnnotationDefinition(UserAnnotationDefinitionID,Annotationname,Size);
        }
        public MediaItemUserAnnotationDefinition(int ID, int MediaItemID, int UserAnnotationDefinitionID, string Annotationname, int Size, int Order) : this(ID,MediaItemID,UserAnnotationDefinitionID,Annotationname,Size)
        {
            m_AnnotationOrder = Order;
        }
        public int ID
        {
            get { return m_ID; }
            internal set { m_ID = value; }
        }
        public int MediaItemID
        {
            get { return m_MediaItemID; }
            internal set { m_MediaItemID = value; }
        }
        public UserAnnotationDefinition UserAnnotationDefinition
        {
            get { return m_UserAnnotationDefinition; }
            set { m_UserAnnotationDefinition = value; }
        }
        public int AnnotationOrder
        {
            get { return m_AnnotationOrder; }
            set { m_AnnotationOrder = value; }
        }
        #region cut/paste annotations
        /// <summary>
        /// The two ids go out as attributes, while the definition's fields and the order go out as
        /// child elements; m_UserAnnotationDefinition must be set, or this throws.
        /// </summary>
        internal void WriteXml(XmlWriter xml)
        {
            xml.WriteStartElement("MediaItemUserAnnotationDefinition");
            {
                xml.WriteAttributeString("ID", m_ID.ToString());
                xml.WriteAttributeString("MediaItemID", m_MediaItemID.ToString());
                xml.WriteElementString("UserAnnotationDefinitionID", m_UserAnnotationDefinition.ID.ToString());
                xml.WriteElementString("AnnotationName", m_UserAnnotationDefinition.AnnotationName);
                xml.WriteElementString("AnnotationSize", m_UserAnnotationDefinition.Size.ToString());
                xml.WriteElementString("AnnotationOrder", m_AnnotationOrder.ToString());
            }
            xml.WriteEndElement();
        }

        /// <summary>
        /// The ID attribute is not read back, so ID stays 0. MediaItemID is read from its
        /// attribute, as WriteXml writes it.
        /// </summary>
        internal void ReadXmlNode(XmlNode node)
        {
            MediaItemID = int.Parse(node.Attributes["MediaItemID"].Value);
            m_UserAnnotationDefinition = new UserAnnotationDefinition(int.Parse(node["UserAnnotationDefinitionID"].InnerText), node["AnnotationName"].InnerText, int.Parse(node["AnnotationSize"].InnerText));
            // A missing or non-numeric AnnotationOrder is ignored and leaves the order unchanged,
            // while a missing one of the other three elements throws.
            try {
                m_AnnotationOrder = int.Parse(node["AnnotationOrder"].InnerText);
            } catch {
            }
        }
        #endregion
    }
    /// <summary>
    /// Summary description for MediaItemUserAnnotationDefinitions.
    /// </summary>
    ///
    
    [ComVisible(true),
     Guid("7134A771-D0DC-4353-ABB1-81959626789B"),
     ClassInterface(ClassInterfaceType.AutoDual)]
    public class MediaItemUserAnnotationDefinitions : IEnumerable, IEnumerator
    {
        /// <summary>
        /// Owning media item's id; Load queries rows by it, and ReadXmlNode stamps it onto entries
        /// read from XML.
        /// </summary>
        int m_MediaItemID;
        /// <summary>
        /// Keyed by the decimal definitionId + rowId / 10^10, so entries sort by definition id
        /// first; for example 12 and 7 become 12.0000000007. Each pair gives a distinct key.
        /// </summary>
        SortedDictionary<decimal, MediaItemUserAnnotationDefinition> m_MediaItemUserAnnotationDefinitions;
        /// <summary>
        /// Used when the collection itself is driven as an enumerator; foreach gets its own.
        /// </summary>
        private int position = -1;

        public MediaItemUserAnnotationDefinitions(int MediaItemID)
        {
            m_MediaItemID = MediaItemID;
            m_MediaItemUserAnnotationDefinitions = new SortedDictionary<decimal, MediaItemUserAnnotationDefinition>();

        }
        /// <summary>
        /// Exposes the live dictionary, so changes made through it skip the database and do not
        /// refresh de.
        /// </summary>
        public SortedDictionary<decimal, MediaItemUserAnnotationDefinition> Definitions
        {
            get { return m_MediaItemUserAnnotationDefinitions; }
        }
        public int Count
        {
            get
            {
                return m_MediaItemUserAnnotationDefinitions.Count;
            }
        }

        #region Types
        #region Enumerator Implimentation
        /// <summary>
        /// Values come out in key order, by definition id and then by row id.
        /// </summary>
        public IEnumerator GetEnumerator()
        {
            return ((IEnumerable)m_MediaItemUserAnnotationDefinitions.Values).GetEnumerator();
        }
        /// <summary>
        /// Example: definition 3 and row 42 give 3 + 42 / 10000000000 = 3.0000000042. Because int
        /// row ids stay below 10^10, the fraction stays below 1 and never reaches the next
        /// definition id, and decimal keeps the sum exact.
        /// </summary>
        private static decimal MakeKey(int userAnnotationDefinitionID, int id)
        {
            return userAnnotationDefinitionID + id / 10000000000m;
        }
        /// <summary>
        /// Moves the counter and the stored enumerator forward together. This relies on de having
        /// been set by Load, Add or Remove, with no change to the dictionary since then; otherwise
        /// de.MoveNext throws.
        /// </summary>
        public bool MoveNext()
        {
            position++;
            if (position < m_MediaItemUserAnnotationDefinitions.Count)
            {
                de.MoveNext();
                return true;
            }
            else
                return false;
        }
        public void Reset()
        {
            // de is still null if nothing has been loaded or added, hence the check.
            position = -1;    
            if (de != null)
            {
                de.Reset();
            }
            
        }
        public object Current
        {
            get
            {
                // Taken from the stored enumerator, so it is only meaningful after MoveNext has
                // returned true.
                return de.Value;
            }
        }
        /// <summary>
        /// Shared enumerator behind MoveNext, Reset and Current; it is replaced after every Load,
        /// Add and Remove so that it matches the current contents.
        /// </summary>
        private IDictionaryEnumerator de;
        #endregion
        #endregion

        #region Methods

        /// <summary>
        /// Index counts entries in key order; exceptions from the lookup pass straight to the
        /// caller.
        /// </summary>
        public MediaItemUserAnnotationDefinition Item(int Index)
        {
            try
            {
                return GetMediaItemUserAnnotationDefinitionByIndex(Index);

            }
            catch (Exception e)
            {
                throw e;
            }
        }
        /// <summary>
        /// The database insert runs first, and the ordered variant is used when AnnotationOrder is
        /// not -1. The dictionary changes only if the insert succeeds, with the key built from the
        /// entry's ID as it stands after the call. A duplicate key throws from the dictionary after
        /// the database insert has already run.
        /// </summary>
        public void Add(MediaItemUserAnnotationDefinition mediaItemUserAnnotationDefinition)
        {
            try
            {
                if (mediaItemUserAnnotationDefinition.AnnotationOrder == -1)
                {
                    Data.InsertMediaItemUserAnnotationDefinition(mediaItemUserAnnotationDefinition, MediaPlayListManager.ThisUser.ID);
                }
                else
                {
                    Data.InsertMediaItemUserAnnotationDefinitionOrdered(mediaItemUserAnnotationDefinition, MediaPlayListManager.ThisUser.ID);                    
                }
                // The key is computed numerically, independent of the current culture.
                m_MediaItemUserAnnotationDefinitions.Add(MakeKey(mediaItemUserAnnotationDefinition.UserAnnotationDefinition.ID, mediaItemUserAnnotationDefinition.ID), mediaItemUserAnnotationDefinition);
                // A new enumerator is taken because the dictionary changed; unlike Remove,
                // position is not reset here.
                de = m_MediaItemUserAnnotationDefinitions.GetEnumerator();
            }
            catch (Exception e)
            {
                throw e;
            }
        }
        /// <summary>
        /// Deletes the database row by the entry's ID, then removes the dictionary entry by the
        /// same key Add would build. If that key is not present, the dictionary is left as it was.
        /// </summary>
        public void Remove(MediaItemUserAnnotationDefinition mediaItemUserAnnotationDefinition)
        {
            try
            {
                Data.DeleteMediaItemUserAnnotationDefinition(mediaItemUserAnnotationDefinition.ID, MediaPlayListManager.ThisUser.ID);
                m_MediaItemUserAnnotationDefinitions.Remove(MakeKey(mediaItemUserAnnotationDefinition.UserAnnotationDefinition.ID, mediaItemUserAnnotationDefinition.ID));
                de = m_MediaItemUserAnnotationDefinitions.GetEnumerator();
                position = -1;
            }
            catch (Exception e)
            {
                throw e;
            }

        }
        /// <summary>
        /// One database call per entry, in key order; an empty collection sends nothing.
        /// </summary>
        public void SubmitCurrentOrder()
        {
            foreach (KeyValuePair<decimal, MediaItemUserAnnotationDefinition> kvp in this.Definitions)
            {
                Data.UpdateMediaItemUserAnnotationDefinitionOrder(kvp.Value.ID, kvp.Value.AnnotationOrder);
            }
        }
        /// <summary>
        /// Adds to the existing dictionary without clearing it, so a second call throws on the
        /// first repeated key; Refresh clears first.
        /// </summary>
        public void Load()
        {
            try
            {
                System.Data.SqlClient.SqlDataReader rdr = Data.GetMediaItemUserAnnotationDefinitions(m_MediaItemID);
                bool sorted = false;
                // AnnotationOrder is read only when the result set has that column; otherwise
                // orders count 0, 1, 2 in row order. For example, three rows without the column
                // get orders 0, 1 and 2.
                for(int i = 0; i < rdr.FieldCount; i++)
                {
                    if (rdr.GetName(i) == "AnnotationOrder")
                        sorted = true;
                }
                int index = 0;
                while (rdr.Read())
                {
                    int order = 0;
                    if (sorted)
                    {
                        order = (int)rdr["AnnotationOrder"];
                    }
                    else
                    {
                        order = index++;
                    }
                    m_MediaItemUserAnnotationDefinitions.Add(MakeKey((int)rdr["UserAnnotationDefinitionID"], (int)rdr["ID"]), new MediaItemUserAnnotationDefinition((int)rdr["ID"], (int)rdr["MediaItemID"], (int)rdr["UserAnnotationDefinitionID"], (string)rdr["Annotationname"], (int)rdr["Size"], order));

                }
                rdr.Close();
                de = m_MediaItemUserAnnotationDefinitions.GetEnumerator();
            }
            catch (Exception e)
            {
                throw e;
            }
        }
        public void Refresh()
        {
            m_MediaItemUserAnnotationDefinitions.Clear();
            Load();
        }

        /// <summary>
        /// Walks the whole dictionary once and keeps the entry at Index. Any Index below 0, or at
        /// or past Count, leaves the result null and throws; with 3 entries, Index 3 throws with
        /// the message "3 is out of range."
        /// </summary>
        private MediaItemUserAnnotationDefinition GetMediaItemUserAnnotationDefinitionByIndex(int Index)
        {
            IDictionaryEnumerator enumerator;
            enumerator = m_MediaItemUserAnnotationDefinitions.GetEnumerator();
            MediaItemUserAnnotationDefinition mediaItemUserAnnotationDefinition = null;
            try
            {
                for (int i = 0; i < m_MediaItemUserAnnotationDefinitions.Count; i++)
                {
                    enumerator.MoveNext();
                    if (i == Index)
                        mediaItemUserAnnotationDefinition = (MediaItemUserAnnotationDefinition) enumerator.Value;
                }
                if (mediaItemUserAnnotationDefinition == null)
                    throw new Exception(Index.ToString() + " is out of range.");
                return mediaItemUserAnnotationDefinition;
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        #endregion
        #region cut/paste annotations
        internal void WriteXml(XmlWriter xml)
        {
            // An empty collection writes nothing at all, not even an empty element.
            if (Count > 0)
            {
                xml.WriteStartElement("AnnotationDefinitions");
                xml.WriteAttributeString("Count", Count.ToString());
                foreach (MediaItemUserAnnotationDefinition mediaItemUserAnnotationDefinition in m_MediaItemUserAnnotationDefinitions.Values)
                {
                    mediaItemUserAnnotationDefinition.WriteXml(xml);
                }
                xml.WriteEndElement();
            }
        }

        /// <summary>
        /// Each child element becomes a new entry whose MediaItemID is overwritten with this
        /// collection's id, and Add then inserts it into the database. A child missing a required
        /// element throws midway and leaves earlier children already added.
        /// </summary>
        internal void ReadXmlNode(XmlNode node)
        {
            foreach (XmlNode childNode in node.ChildNodes)
            {
                MediaItemUserAnnotationDefinition mediaItemUserAnnotationDefinition = new MediaItemUserAnnotationDefinition();
                mediaItemUserAnnotationDefinition.ReadXmlNode(childNode);
                mediaItemUserAnnotationDefinition.MediaItemID = m_MediaItemID;
                Add(mediaItemUserAnnotationDefinition);
            }
        }
        #endregion

    }
}
