using System;
using System.Collections;
using System.Collections.Generic;
using System.Xml;
using System.Runtime.InteropServices;

namespace JalnoTra
{
	/// <summary>
	/// This object represents individual record in the AnnotationManager queue.
	/// </summary>
	/// <remarks>
	/// This class manages a list of possible annotations that can be used for specific types of media.
	/// </remarks>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[ComVisible(true)]
	[Guid("B59673B1-2EB4-42f3-80AF-7B3AE3754C96")]
	public class UserAnnotationDefinition : MarshalByRefObject
	{
		#region Private Member Variables
		private int m_ID;
		private string m_AnnotationName = "";
		/// <summary>
		/// Definitions built with the default constructor get a size of 80.
		/// </summary>
		private int m_Size = 80;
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
		/// The size of the annotation - this is used primarily with text annotations, but could come
		/// into play later.
		/// </summary>
		public int Size
		{
			get{return m_Size;}
			set{m_Size = value;}
		}

		/// <summary>
		/// The name of the annotation.
		/// </summary>
		public string AnnotationName
		{
			get{return m_AnnotationName;}
			set
			{
				try
				{
					// A plain assignment cannot throw, so the catch block never runs.
					m_AnnotationName = value;
				}
				catch(Exception e)
				{
					throw e;
				}
			}
		}
		#endregion

		#region Constructor

		/// <summary>
		/// Default constructor.
		/// </summary>
		public UserAnnotationDefinition()
		{
		}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="userAnnotationDefinitionID">The unique store identifier signifying this object.</param>
		/// <param name="annotationName">The name of the annotation.</param>
		/// <param name="annotationSize">The size of the annotation - this is used primarily with text annotations, but could come
		/// into play later.</param>
		public UserAnnotationDefinition(int userAnnotationDefinitionID, string annotationName, int annotationSize)
		{
			m_ID = userAnnotationDefinitionID;
			m_AnnotationName = annotationName;
			m_Size = annotationSize;
		}
		#endregion

		#region XML Methods

		/// <summary>
		/// Writes an XML representation of this object.
		/// </summary>
		/// <param name="xml">An XmlWriter object.</param>
		internal void WriteXml(System.Xml.XmlWriter xml)
		{
			xml.WriteStartElement("UserAnnotationDefinition");
			xml.WriteAttributeString("ID", m_ID.ToString());
			xml.WriteElementString ("AnnotationName", m_AnnotationName);
			xml.WriteElementString ("Size", m_Size.ToString());
			xml.WriteEndElement();
		}

		/// <summary>
		/// Sets the properties of this object from an XML node.
		/// </summary>
		/// <param name="node">An Xml node containing properties.</param>
		internal void ReadXmlNode(System.Xml.XmlNode node)
		{
			m_ID = Int32.Parse(node.Attributes["ID"].Value);
			m_AnnotationName = node["AnnotationName"].InnerText;
			m_Size = Int32.Parse(node["Size"].InnerText);
		}
		#endregion
	}

	/// <summary>
	/// Thie object represents the the annotation types that exist in the database.
	/// </summary>
	/// <remarks>
	/// The main usage of this object is to fill a comboBox under the Add annotation control.  This object is also 
	/// used when saving to the database, because it acts as a contained object within UserAnnotations.
	/// </remarks>
	public class UserAnnotationDefinitions : MarshalByRefObject, IEnumerator, IEnumerable
	{
		#region Private Member Variables
		/// <summary>
		/// A SortedDictionary keeps the definitions in ascending ID order, so index lookups and
		/// enumeration follow the ID order.
		/// </summary>
		private SortedDictionary<int, UserAnnotationDefinition> m_UserAnnotationDefinitions = new SortedDictionary<int, UserAnnotationDefinition>();
		/// <summary>
		/// The SortedDictionary enumerator is boxed as IDictionaryEnumerator and stored here as the
		/// shared cursor, which is rebuilt on every change.
		/// </summary>
		private IDictionaryEnumerator de;
		#endregion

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
			de = (IDictionaryEnumerator)m_UserAnnotationDefinitions.GetEnumerator();
			position = -1;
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
			if( position < m_UserAnnotationDefinitions.Count)
			{
				// de stays null until the first Add or Load; an empty collection never reaches
				// this call.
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
			// Reset throws if nothing has ever been added, because de is still null.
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

		#region Public Properties
		/// <summary>
		/// Returns the number of region objects in the collection.
		/// </summary>
		public int Count
		{
			get 
			{ 
				return m_UserAnnotationDefinitions.Count;
			}
		}
		
		/// <summary>
		/// Gets this object's SortedDictionary collection.
		/// </summary>
		public SortedDictionary<int, UserAnnotationDefinition> AnnotationDefinitions
		{
			get
			{
				// The live dictionary is exposed. Changing it directly leaves the cursor invalid.
				return m_UserAnnotationDefinitions;
			}
		}
		#endregion

		#region Public Methods

		/// <summary>
		/// Returns an AnnotationDefinitions object given an index.
		/// </summary>
		/// <param name="Index">An integer index.</param>
		/// <returns>A UserAnnotationDefinition object.</returns>
		public UserAnnotationDefinition Item(int Index)
		{
			try
			{
				return this.GetUserAnnotationDefinitionByIndex(Index);
			}
			catch (System.Exception e)
			{
				throw e;
			}
		}
		
		/// <summary>
		/// Adds an UserAnnotationDefinitions object to the collection.
		/// </summary>
		/// <param name="AnnotationDefinition">An UserAnnotationDefinition object.</param>
		public void Add(UserAnnotationDefinition AnnotationDefinition)
		{
			try
			{
				// A duplicate ID throws ArgumentException and leaves the cursor unchanged.
				m_UserAnnotationDefinitions.Add(AnnotationDefinition.ID, AnnotationDefinition);
				de = (IDictionaryEnumerator)m_UserAnnotationDefinitions.GetEnumerator();
				position = -1;
			}
			catch (System.Exception e)
			{
				throw e;
			}
		}
		
		/// <summary>
		/// Loads the collection of UserAnnotationDefinition objects.
		/// </summary>
		public void Load()
		{
			try
			{
				// Nothing is cleared first, so loading twice throws on a duplicate key.
				System.Data.SqlClient.SqlDataReader d = Data.GetUserAnnotationDefinitions();
				while(d.Read())
				{
					m_UserAnnotationDefinitions.Add(((int)d["UserAnnotationDefinitionID"]), new UserAnnotationDefinition((int)d["UserAnnotationDefinitionID"], (string)d["AnnotationName"], (int)d["Size"]));
				}
				d.Close();
				de = (IDictionaryEnumerator)m_UserAnnotationDefinitions.GetEnumerator();
				position = -1;
			}
			catch (System.Exception e)
			{
				throw e;
			}
		}
		
		/// <summary>
		/// Loads a UserAnnotationDefinition.
		/// </summary>
		/// <param name="AnnotationDefinition">An UserAnnotationDefinition object.</param>
		/// <remarks>
		/// This method does not save any data to the database, and was used when initializing a new 
		/// MediaItem.
		/// </remarks>
		public void Load(UserAnnotationDefinition AnnotationDefinition)
		{
			m_UserAnnotationDefinitions.Add(AnnotationDefinition.ID, AnnotationDefinition);
			de = (IDictionaryEnumerator)m_UserAnnotationDefinitions.GetEnumerator();
			position = -1;
		}
		
		/// <summary>
		/// Removes a UserAnnotationDefinition from the collection.
		/// </summary>
		/// <param name="AnnotationDefinition">A UserAnnotationDefinition object.</param>
		public void Remove(UserAnnotationDefinition AnnotationDefinition)
		{
			try
			{
				// Only memory changes; no database row is touched. An ID that is not present is
				// ignored.
				m_UserAnnotationDefinitions.Remove(AnnotationDefinition.ID);
				de = (IDictionaryEnumerator)m_UserAnnotationDefinitions.GetEnumerator();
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
		/// Returns an AnnotationDefinitions object given an index.
		/// </summary>
		/// <param name="Index"></param>
		/// <returns>A UserAnnotationDefinition object.</returns>
		private UserAnnotationDefinition GetUserAnnotationDefinitionByIndex(int Index)
		{
			// The lookup walks in sorted ID order, so it costs O(n). An index outside 0..Count-1
			// throws the out-of-range exception below.
			IDictionaryEnumerator en = (IDictionaryEnumerator)m_UserAnnotationDefinitions.GetEnumerator();
			UserAnnotationDefinition c = null;
			try
			{
				for(int i=0; i<m_UserAnnotationDefinitions.Count; i++)
				{
					en.MoveNext();
					if(i == Index)
					{
						c = (UserAnnotationDefinition) en.Value;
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
				xml.WriteStartElement("AnnotationDefinitions");
				xml.WriteAttributeString("Count", this.Count.ToString());
				foreach (UserAnnotationDefinition anno in m_UserAnnotationDefinitions.Values)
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
				UserAnnotationDefinition a = new UserAnnotationDefinition();
				a.ReadXmlNode(childnode);
				// Each child is added with the ID read from its ID attribute.
				this.Add(a);
			}
		}
		#endregion
	}
}
