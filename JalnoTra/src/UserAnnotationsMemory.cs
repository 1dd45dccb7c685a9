/*
 * Keeps the annotations of one media item in a Hashtable keyed by annotation ID, filled from the
 * database by Load or from XML by ReadXmlNode, and written out as an Annotations element by
 * WriteXml. Remove deletes the database row before dropping the entry, so a failed delete leaves
 * the table unchanged. The class is also its own IEnumerator: Add, both Load overloads and Remove
 * rebuild the shared dictionary enumerator de and set position to -1, and MoveNext, Reset and
 * Current read de, so one of those must have run before the object is enumerated that way.
 */
using System;
using System.Collections;
using System.Data.SqlClient;
using System.Xml;

namespace JalnoTra
{
    /// <summary>
    /// Summary description for UserAnnotations.
    /// </summary>
    public class UserAnnotationsMemory : MarshalByRefObject, IEnumerator, IEnumerable
  {
    /// <summary>
    /// Keyed by annotation ID, so adding a second entry whose ID is already present makes
    /// Hashtable.Add throw ArgumentException.
    /// </summary>
    private  Hashtable m_UserAnnotations = new Hashtable();

    private int m_MediaItemID;
    /// <summary>
    /// Counts MoveNext calls against Count; -1 means before the first item, and the first MoveNext
    /// moves it to 0.
    /// </summary>
    private int position = -1;
    System.Collections.IDictionaryEnumerator de;
    //Implement IEnumerable interface
    public System.Collections.IEnumerator GetEnumerator()
    {
      // Returns a fresh enumerator over the stored values, so each loop over the collection has its
      // own cursor.
      return m_UserAnnotations.Values.GetEnumerator();
    }

    //Implement IEnumerator interface
    /// <returns>if the position is advanced, return true, else false.</returns>
    public bool MoveNext() {
      position++;
      if (position < m_UserAnnotations.Count) {
        de.MoveNext();
        return true;
      } else {
        return false;
      }
    }

    public void Reset() {
      position = -1;
      de.Reset();
    }

    public object Current {
      get {
        return de.Value;
      }
    }
    public UserAnnotationsMemory(int MediaItemID)
    {
      m_MediaItemID = MediaItemID;
    }
    public int Count {
      get {
        return m_UserAnnotations.Count;
      }
    }
    public Hashtable Annotations {
      get {
        return m_UserAnnotations;
      }
    }
    /// <summary>
    /// Index follows Hashtable enumeration order, which is neither insertion order nor ID order.
    /// </summary>
    public UserAnnotationMemory Item(int Index) {
      try {
        return GetUserAnnotationByIndex(Index);
      } catch (Exception ex) {
        throw (ex);
      }
    }
    public void Add(UserAnnotationMemory Annotation) {
      try {
		m_UserAnnotations.Add(Annotation.ID, Annotation);
		de = m_UserAnnotations.GetEnumerator();
		position = -1;
      } catch (Exception ex ) {
        throw (ex);
      }
    }
    public void Load() {
      try {
        SqlDataReader rdr = Data.GetUserAnnotations(m_MediaItemID);

        while (rdr.Read()) {
          m_UserAnnotations.Add(
            rdr["UserAnnotationID"], 
            new UserAnnotation(
              (int)rdr["UserAnnotationID"], 
              (string)rdr["AnnotationName"], 
              (string)rdr["Value"], 
              m_MediaItemID));
        }
        rdr.Close();
        de = m_UserAnnotations.GetEnumerator();
        position = -1;
      } catch (Exception ex) {
        throw (ex);
      }
    }
    public void Load(UserAnnotationMemory Annotation)
    {
      m_UserAnnotations.Add(Annotation.ID, Annotation);
      de = m_UserAnnotations.GetEnumerator();
      position = -1;
    }
    public void Remove(UserAnnotationMemory Annotation) {
      try {
        Data.DeleteUserAnnotation(Annotation.ID);
        m_UserAnnotations.Remove(Annotation.ID);
        de = m_UserAnnotations.GetEnumerator();
        position = -1;
      } catch (Exception ex) {
        throw (ex);
      }
    }
    #region private method implementations
    /// <summary>
    /// Walks the whole table once and keeps the value whose step equals Index. With Count 3 and
    /// Index 5 no step matches, so it throws "5 is out of range."; a negative Index fails the same
    /// way.
    /// </summary>
    private UserAnnotationMemory GetUserAnnotationByIndex(int Index) {
      IDictionaryEnumerator de = m_UserAnnotations.GetEnumerator();
      UserAnnotationMemory userAnnotation = null;
      try {
        for (int i = 0; i < m_UserAnnotations.Count; i++) {
          de.MoveNext();
          if (i == Index) {
            userAnnotation = (UserAnnotationMemory)de.Value;
          }
        }
        if (userAnnotation == null) {
          throw new System.Exception(Index.ToString() + " is out of range.");
        }
        return userAnnotation;
      } catch (Exception ex) {
        throw (ex);
      }
    }
    #endregion
    /// <summary>
    /// Writes nothing for an empty collection; with 2 entries it writes an Annotations element with
    /// Count="2" that wraps each entry's own XML.
    /// </summary>
    internal void WriteXml(XmlWriter xml) {
      if (Count > 0) {
        xml.WriteStartElement("Annotations");
        xml.WriteAttributeString("Count", Count.ToString());
        foreach (Object obj in m_UserAnnotations.Values)
        {
          ((UserAnnotation)obj).WriteXml(xml);
        }
        xml.WriteEndElement();
      }

    }
    /// <summary>
    /// Each child node becomes one annotation; because Add keys by ID, a second child with an ID
    /// already present makes Add throw.
    /// </summary>
    internal void ReadXmlNode(XmlNode node) {
      foreach (XmlNode cNode in node.ChildNodes) {
        UserAnnotationMemory annotation = new UserAnnotationMemory();
        annotation.ReadXmlNode(cNode);
        Add(annotation);
      }
    }
  }
}
