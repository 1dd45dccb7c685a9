using System;
using System.Collections;
using System.Xml;
using System.Runtime.InteropServices;

namespace JalnoTra
{
	/// <summary>
	/// This object represents individual record in the AnnotationManager queue.
	/// </summary>
	/// <remarks>
	/// This class is the primary class of all forms of annotations.
	/// </remarks>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[ComVisible(true)]
	[Guid("F1CE8689-D611-47f1-9A2A-B9ABC0885F54")]
	public class UserAnnotation : MarshalByRefObject
	{
		#region Private Member Variables
		/// <summary>
		/// An ID of 0 marks an annotation that is not yet stored, and the property setters skip
		/// saving it.
		/// </summary>
		private	int		m_ID;
		private	string	m_AnnotationName = "";
		private string	m_Value = "";
		private	int		m_MediaItemID;
		/// <summary>
		/// m_OrigName and m_OrigValue hold the last saved values, so a failed save can roll the
		/// property back.
		/// </summary>
		private string	m_OrigName = "";
		private string	m_OrigValue = "";
		#endregion

		#region Public Properties
		/// <summary>
		/// The unique store identifier signifying this object.
		/// </summary>
		public int ID
		{
			get{return m_ID;}
			internal set{m_ID = value;}
		}
        
		/// <summary>
		/// Sets the media item id of this object.
		/// </summary>
		internal int MediaItemID
		{
			set{m_MediaItemID = value;}
		}

		/// <summary>
		/// Gets/Sets the name of the annotation.
		/// </summary>
		public string AnnotationName
		{
			get{return m_AnnotationName;}
			set
			{
				try
				{
					m_AnnotationName = value;
					// A save happens only when the value changed and the item is already stored
					// (ID not 0).
					if (value != m_OrigName && m_ID != 0)
					{
						Data.SaveUserAnnotation(this, m_MediaItemID, MediaPlayListManager.ThisUser.ID);
					}
					// The setter updates the remembered value only after a successful save. On an
					// exception, the catch block below restores the previous value before
					// rethrowing.
					m_OrigName = value;
				}
				catch(Exception e)
				{
					m_AnnotationName = m_OrigName;
					throw e;
				}
			}
		}

		/// <summary>
		/// Gets/Sets the value of the annotation.
		/// </summary>
		public string Value
		{
			get{return m_Value;}
			set
			{
				try
				{
					m_Value = value;
					if (value != m_OrigValue && m_ID != 0)
					{
                        Data.SaveUserAnnotation(this, m_MediaItemID, MediaPlayListManager.ThisUser.ID);
					}
					m_OrigValue = value;
				}
				catch(Exception e)
				{
					m_Value = m_OrigValue;
					throw e;
				}
			}
		}
		#endregion

		#region Constructor

		/// <summary>
		/// Default constructor.
		/// </summary>
		public UserAnnotation()
		{
		}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="userAnnotationID">The unique store identifier signifying this object.</param>
		/// <param name="annotationName">The name of the annotation.</param>
		/// <param name="annotationValue">The value of the annotation.</param>
		/// <param name="mediaItemID">The unique store identifier signifying the MediaItem.</param>
		public UserAnnotation(int userAnnotationID, string annotationName, string annotationValue, int mediaItemID)
		{
			m_ID = userAnnotationID;
			// m_OrigName is set here too, so assigning the same name again does not trigger a
			// save.
			m_AnnotationName = annotationName;
			m_OrigName = annotationName;
			m_Value = annotationValue;
			m_OrigValue = annotationValue;
			m_MediaItemID = mediaItemID;
		}
		#endregion

		#region XML Methods

		/// <summary>
		/// Writes an XML representation of this object.
		/// </summary>
		/// <param name="xml">An XmlWriter object.</param>
		internal void WriteXml(System.Xml.XmlWriter xml)
		{
			xml.WriteStartElement("Annotation");
			xml.WriteAttributeString("ID", m_ID.ToString());
			xml.WriteElementString ("AnnotationName", m_AnnotationName);
			xml.WriteElementString ("Value", m_Value);
			xml.WriteEndElement();
		}

		/// <summary>
		/// Sets the properties of this object from an XML node.
		/// </summary>
		/// <param name="node">An Xml node containing properties.</param>
		internal void ReadXmlNode(System.Xml.XmlNode node)
		{
			// The ID attribute is not read, so the annotation keeps ID 0 until UserAnnotations.Add
			// saves it.
			m_AnnotationName = node["AnnotationName"].InnerText;
			m_Value = node["Value"].InnerText;
		}
		#endregion
	}

	/// <summary>
	/// This object represents an individual annotation held in memory.
	/// </summary>
	/// <remarks>
	/// Changes to this object are not saved to the database.
	/// </remarks>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[ComVisible(true)]
	[Guid("D1CE8689-D611-47f1-9A2A-B9ABC0885F54")]
	public class UserAnnotationMemory : MarshalByRefObject
	{
		#region Private Member Variables
		/// <summary>
		/// This in-memory variant never saves, so its ID is only a key.
		/// </summary>
		private	int		m_ID;
		private	string	m_AnnotationName = "";
		private string	m_Value = "";
		private	int		m_MediaItemID;
		private string	m_OrigName = "";
		private string	m_OrigValue = "";
		#endregion

		#region Public Properties
		/// <summary>
		/// The unique store identifier signifying this object.
		/// </summary>
		public int ID
		{
			get{return m_ID;}
			internal set{m_ID = value;}
		}
        
		/// <summary>
		/// Sets the media item id of this object.
		/// </summary>
		internal int MediaItemID
		{
			set{m_MediaItemID = value;}
		}

		/// <summary>
		/// Gets/Sets the name of the annotation.
		/// </summary>
		public string AnnotationName
		{
			get{return m_AnnotationName;}
			set
			{
				try
				{
					// Plain field assignments cannot throw, so the rollback in the catch block
					// never runs.
					m_AnnotationName = value;
					m_OrigName = value;
				}
				catch(Exception e)
				{
					m_AnnotationName = m_OrigName;
					throw e;
				}
			}
		}

		/// <summary>
		/// Gets/Sets the value of the annotation.
		/// </summary>
		public string Value
		{
			get{return m_Value;}
			set
			{
				try
				{
					m_Value = value;
					m_OrigValue = value;
				}
				catch(Exception e)
				{
					m_Value = m_OrigValue;
					throw e;
				}
			}
		}
		#endregion

		#region Constructor

		/// <summary>
		/// Default constructor.
		/// </summary>
		public UserAnnotationMemory()
		{
		}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="userAnnotationID">The unique store identifier signifying this object.</param>
		/// <param name="annotationName">The name of the annotation.</param>
		/// <param name="annotationValue">The value of the annotation.</param>
		/// <param name="mediaItemID">The unique store identifier signifying the MediaItem.</param>
		public UserAnnotationMemory(int userAnnotationID, string annotationName, string annotationValue, int mediaItemID)
		{
			m_ID = userAnnotationID;
			m_AnnotationName = annotationName;
			m_Value = annotationValue;
			m_OrigValue = annotationValue;
			m_MediaItemID = mediaItemID;
		}
		#endregion

		#region XML Methods

		/// <summary>
		/// Writes an XML representation of this object.
		/// </summary>
		/// <param name="xml">An XmlWriter object.</param>
		internal void WriteXml(System.Xml.XmlWriter xml)
		{
			xml.WriteStartElement("Annotation");
			xml.WriteAttributeString("ID", m_ID.ToString());
			xml.WriteElementString ("AnnotationName", m_AnnotationName);
			xml.WriteElementString ("Value", m_Value);
			xml.WriteEndElement();
		}

		/// <summary>
		/// Sets the properties of this object from an XML node.
		/// </summary>
		/// <param name="node">An Xml node containing properties.</param>
		internal void ReadXmlNode(System.Xml.XmlNode node)
		{
			// A missing ID attribute gives 0; an ID that does not parse throws a FormatException.
			ID = node.Attributes["ID"] != null ? Int32.Parse(node.Attributes["ID"].Value) : 0;
			m_AnnotationName = node["AnnotationName"].InnerText;
			m_Value = node["Value"].InnerText;
		}
		#endregion
	}

	/// <summary>
	/// This object represents contains a collection of UserAnnotation objects.
	/// </summary>
	/// <remarks>
	/// Contained objects are all deemed to be under the same parent object.
	/// </remarks>
	public class UserAnnotations : MarshalByRefObject, IEnumerator, IEnumerable
	{
		#region Private Member Variables
		private int m_MediaItemID;
		
		/// <summary>
		/// The annotations are keyed by ID. Hashtable order is unspecified, so index-based access
		/// has no stable meaning across changes.
		/// </summary>
		private Hashtable m_UserAnnotations = new Hashtable();
		/// <summary>
		/// The collection is its own enumerator. This shared cursor is rebuilt on every change, so
		/// nested or concurrent enumeration interferes with itself.
		/// </summary>
		private IDictionaryEnumerator de;
		#endregion

		/// <summary>
		/// The position counts steps so that MoveNext can stop at Count instead of relying on the
		/// dictionary enumerator.
		/// </summary>
		private int position = -1;
		#region IEnumerator Interface Members
		/// <summary>
		/// Returns an <see cref="System.Collections.IEnumerator"/>
		/// that can iterate through a collection.
		/// </summary>
		/// <returns>
		/// An <see cref="System.Collections.IEnumerator"/>
		/// that can be used to iterate through the collection.
		/// </returns>
		/// <remarks>
		/// This class implements both IEnumerator and IEnumerable.  This class itself is used for 
		/// the IEnumerator implementation.  This method just returns the 'this' object.
		/// </remarks>
		public System.Collections.IEnumerator GetEnumerator()
		{
			position = -1;
			if (de != null)
				de.Reset();
			return this;
		}

		/// <summary>
		/// Advances the enumerator to the next element of the collection.
		/// </summary>
		/// <returns>
		/// True, if the enumerator was successfully advanced to the next element; 
		/// false if the enumerator has reached the end of the collection.
		/// </returns>
		public bool MoveNext()
		{
			position ++;
			if( position < m_UserAnnotations.Count)
			{
				// de stays null until Add or Load has run, so enumerating a new, empty collection
				// calls nothing here. A non-empty collection always has de set.
				de.MoveNext();
				return true;
			}
			else
				return false;
		}

		/// <summary>
		/// Sets the enumerator to its initial position, which is before the first element in the collection.
		/// </summary>
		public void Reset()
		{
			position = -1;
			// Reset on a collection that has never been filled throws, because de is still null.
			de.Reset();
		}

		/// <summary>
		/// Gets the current element in the collection.
		/// </summary>
		public object Current
		{
			get{ return de.Value;}
		}
		#endregion

		#region Constructor

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="MediaItemID">The unique store identifier signifying the MediaItem.</param>
		public UserAnnotations(int MediaItemID)
		{
			m_MediaItemID = MediaItemID;
		}
		#endregion

		#region Public Properties
		/// <summary>
		/// Returns the number of region objects in the collection.
		/// </summary>
		public int Count
		{
			get 
			{ 
				return m_UserAnnotations.Count;
			}
		}

		/// <summary>
		/// Gets this object's Hashtable.
		/// </summary>
		public Hashtable Annotations
		{
			get
			{
				// The live Hashtable is exposed. Changing it directly bypasses the database and
				// leaves the cursor invalid.
				return m_UserAnnotations;
			}
		}
		#endregion

		#region Public Methods

		/// <summary>
		/// Gets a UserAnnotation object from the collection by using an index.
		/// </summary>
		/// <param name="Index">An integer index. to the object to obtain.</param>
		/// <returns>A UserAnnotation object.</returns>
		/// <remarks>
		/// This will only obtain objects currently in memory.
		/// </remarks>
		public UserAnnotation Item(int Index)
		{
			try
			{
				return this.GetUserAnnotationByIndex(Index);
			}
			catch (System.Exception e)
			{
				throw e;
			}
		}
		
		/// <summary>
		/// Adds a UserAnnotation object to the collection - this method also saves the annotation to the
		/// database.
		/// </summary>
		/// <param name="Annotation">A UserAnnotation object.</param>
		public void Add(UserAnnotation Annotation)
		{
			try
			{
                // The save runs first so that Annotation.ID holds the stored key before it is used
                // as the dictionary key. A duplicate ID throws ArgumentException after the save.
                Data.SaveUserAnnotation(Annotation, m_MediaItemID, MediaPlayListManager.ThisUser.ID);
                m_UserAnnotations.Add(Annotation.ID, Annotation);

                de = m_UserAnnotations.GetEnumerator();
				position = -1;
			}
			catch (System.Exception e)
			{
				throw e;
			}
		}
		
		/// <summary>
		/// Loads the UserAnnotation collection from the database.
		/// </summary>
		public void Load()
		{
			try
			{
                // Loading does not clear the table first, so loading twice throws on a duplicate
                // key.
                System.Data.SqlClient.SqlDataReader d = Data.GetUserAnnotations(m_MediaItemID);
				while(d.Read())
				{
					// The columns must be non-null; a DBNull name or value throws
					// InvalidCastException.
					m_UserAnnotations.Add(((int)d["UserAnnotationID"]), new UserAnnotation((int)d["UserAnnotationID"], (string)d["AnnotationName"], (string)d["Value"], m_MediaItemID));
				}
				d.Close();
				de = m_UserAnnotations.GetEnumerator();
				position = -1;
			}
			catch (System.Exception e)
			{
				throw e;
			}
		}
		
		/// <summary>
		/// Loads a UserAnnotation object into the collection.
		/// </summary>
		/// <param name="Annotation">A UserAnnotation object.</param>
		/// <remarks>
		/// This method does not save any data to the database, and was used when initializing a new 
		/// MediaItem.
		/// </remarks>
		public void Load(UserAnnotation Annotation)
		{
			// Nothing is saved to the database. Duplicate IDs, including two unsaved items with ID
			// 0, throw ArgumentException.
			m_UserAnnotations.Add(Annotation.ID, Annotation);
			de = m_UserAnnotations.GetEnumerator();
			position = -1;
		}
		
		/// <summary>
		/// Removes a UserAnnotations object from the collection.
		/// </summary>
		/// <param name="Annotation">A UserAnnotations object.</param>
		public void Remove(UserAnnotation Annotation)
		{
			try
			{
				// The database row is deleted first, so a failed delete leaves the item in the
				// collection.
				Data.DeleteUserAnnotation(Annotation.ID);
				m_UserAnnotations.Remove(Annotation.ID);
				de = m_UserAnnotations.GetEnumerator();
				position = -1;
			}
			catch (System.Exception e)
			{
				throw e;
			}
		}
		#endregion

		#region Private Methods



		/// <summary>
		/// Returns a UserAnnotation given an index.
		/// </summary>
		/// <param name="Index"></param>
		/// <returns>A UserAnnotation object.</returns>
		private UserAnnotation GetUserAnnotationByIndex(int Index)
		{
			// Index lookup walks the table from the start, so it costs O(n). A negative or
			// too-large index throws the out-of-range exception below.
			IDictionaryEnumerator en = m_UserAnnotations.GetEnumerator();
			UserAnnotation c = null;
			try
			{
				for(int i=0; i<m_UserAnnotations.Count; i++)
				{
					en.MoveNext();
					if(i == Index)
					{
						c = (UserAnnotation) en.Value;
					}
				}

				if(c == null)
				{
					throw new System.Exception(Index.ToString() + " is out of range.");
				}
				else
				{
					return c;
				}
			}
			catch (System.Exception e)
			{
				throw e;
			}
		}
		#endregion

		#region XML Methods

		/// <summary>
		/// Writes an XML representation of this object.
		/// </summary>
		/// <param name="xml">An XmlWriter object.</param>
		internal void WriteXml(System.Xml.XmlWriter xml)
		{
			if (this.Count > 0)
			{
				xml.WriteStartElement("Annotations");
				xml.WriteAttributeString("Count", this.Count.ToString());
				// Enumerating Values directly avoids disturbing the shared cursor.
				foreach (UserAnnotation anno in m_UserAnnotations.Values)
				{
					anno.WriteXml(xml);
				}
				xml.WriteEndElement();
			}
		}

		/// <summary>
		/// Sets the properties of this object's collection from an XML node.
		/// </summary>
		/// <param name="node">An Xml node containing properties.</param>
		internal void ReadXmlNode(System.Xml.XmlNode node)
		{
			foreach( XmlNode childnode in node.ChildNodes)
			{
				UserAnnotation a = new UserAnnotation();
				a.ReadXmlNode(childnode);
				// Each child goes through Add, so reading from XML also saves every annotation to
				// the database.
				this.Add(a);
			}
		}
		#endregion
	}
}
