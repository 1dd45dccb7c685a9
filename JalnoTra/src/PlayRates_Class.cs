using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml;
using System.Data.SqlClient;

namespace JalnoTra
{
	/// <summary>
	/// This object containes data about a given PlayRate.
	/// Instances of this object are usually managed by a <see cref="PlayRates">PlayRates</see> collection.	/// </summary>
	/// <remarks>
	/// PlayRate objects reflect data in the PLAY_RATES object.
	/// </remarks>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[ComVisible(true)]
	[Guid("6235657A-54ED-49bd-82BD-113AD4763E41")]
	public class PlayRate : MarshalByRefObject
	{
		#region Private member variables.
		/// <summary>
		/// This is internal so that PlayRates.Add can pass it as an out argument to the database
		/// insert.
		/// </summary>
		internal int id;
		private decimal rate;
		private int markIn;
		private int markOut;
		private int duration;
		#endregion

		#region Class properties
		/// <summary>
		/// The unique identifier for the PlayRate.
		/// </summary>
		public int ID
		{
			get{return id;}
			internal set{id = value;}
		}

		/// <summary>
		/// The playrate integer.
		/// </summary>
		/// <remarks>
		/// A value of 0 means the PlayRate is paused.  1 = normal or real time.  2 means double time.
		/// </remarks>
		public decimal Rate
		{
			get{return rate;}
			set{rate = value;}
		}

		/// <summary>
		/// The frame index of the first frame of the underlying video clip.	  
		/// </summary>
		public int MarkIn
		{
			get{return markIn;}
			set{markIn = value;}
		}

		/// <summary>
		/// The end frame index of the underlying video clip.
		/// </summary>
		public int MarkOut
		{
			get{return markOut;}
			set{markOut = value;}
		}

		/// <summary>
		/// The number of frames in the underlying video clip.
		/// </summary>
		/// <remarks>
		/// The frame duration must be @ 24 frames/second (for standard Red rates.)  Thus the number of 
		/// frames = seconds * 24.
		/// </remarks>
		public int Duration
		{
			get{return duration;}
			set{ duration = value;}
		}
		#endregion

		#region Private Sub Routines

		/// <summary>
		/// The element names written here must match those read in ReadXmlNode.
		/// </summary>
		internal void WriteXml(System.Xml.XmlWriter xml)
		{
			xml.WriteStartElement("PlayRate");			
			xml.WriteAttributeString("ID", ID.ToString());
			xml.WriteElementString("Rate", Rate.ToString());
			xml.WriteElementString("MarkIn", MarkIn.ToString());
			xml.WriteElementString("MarkOut", MarkOut.ToString());
			xml.WriteElementString("Duration", Duration.ToString());
			xml.WriteEndElement();
		}

		/// <summary>
		/// The ID attribute is not read back.
		/// </summary>
		internal void ReadXmlNode(System.Xml.XmlNode node)
		{
			// A missing element throws a NullReferenceException, and a value that does not parse
			// throws a FormatException.
			rate = decimal.Parse(node["Rate"].InnerText);
			markIn = Int32.Parse( node["MarkIn"].InnerText );
			markOut = Int32.Parse( node["MarkOut"].InnerText );
			duration = Int32.Parse( node["Duration"].InnerText );
		}
		#endregion

		#region Constructor

		/// <summary>
		/// Contructor
		/// </summary>
		public PlayRate()
		{
		}		
		#endregion
	}

	/// <summary>
	/// This collection manages a collection of <see cref="PlayRate">PlayRate</see> objects.
	/// </summary>
	/// <remarks>
	/// This manages VideoClip PlayRates.
	/// </remarks>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[ComVisible(true)]
	[Guid("3B868992-FD09-4da2-AD76-37CFFE496562")]
	public class PlayRates : MarshalByRefObject, IEnumerable
	{
		#region Private member variables
		/// <summary>
		/// Every PlayRate added or loaded through this collection belongs to this video clip ID.
		/// </summary>
		private int videoClipID;
		private List<PlayRate> playRateList = new List<PlayRate>();
		#endregion

		/// <summary>
		/// Contructor
		/// </summary>
		/// <param name="videoClipID"></param>
		internal PlayRates(int videoClipID)
		{
			this.videoClipID = videoClipID;
		}

		#region Class properties

		/// <summary>
		/// The number of PlayRates in the collection.
		/// </summary>
		public int Count
		{
			get{return playRateList.Count;}
		}
		#endregion

		#region Private member methods

		/// <summary>
		/// This routine returns a PlayRate object given an index.
		/// </summary>
		/// <param name="index">The index of the PlayRates object.</param>
		/// <returns>A PlayRate object.</returns>
		public PlayRate GetItem(int index)
		{
			return playRateList[index];
		}

		/// <summary>
		/// This method retrieves a PlayRates object given an index.
		/// </summary>
		/// <param name="index">The index for the object to get.</param>
		/// <returns>A PlayRate object.</returns>
		public PlayRate this[int index]
		{
			get
			{
				return playRateList[index];
			}
		}
		#endregion

		#region Public methods

		/// <summary>
		/// This method loads the objects contened within collection.
		/// </summary>
		public void Load()
		{
			// First clear out the previously loaded ones.
			playRateList.Clear();

			// The reader is closed only on the success path; an exception while reading leaves it
			// open.
			SqlDataReader rdr = Data.GetPlayRates(videoClipID);
			while (rdr.Read())
			{
				PlayRate pr = new PlayRate();
				// These casts assume that the columns are non-null and of exactly these SQL types;
				// a DBNull value throws InvalidCastException.
				pr.ID = (int)rdr["PlayRateID"];
				pr.Rate = (decimal)rdr["Rate"];
				pr.MarkIn = (int)rdr["MarkIn"];
				pr.MarkOut = (int)rdr["MarkOut"];
				pr.Duration = (int)rdr["Duration"];
				playRateList.Add(pr);
			}
			rdr.Close();
		}

		internal void WriteXml(System.Xml.XmlWriter xml)
		{
			// An empty collection writes no PlayRates element at all.
			if (Count > 0)
			{							
				xml.WriteStartElement("PlayRates");
				xml.WriteAttributeString("Count", Count.ToString());
				foreach (PlayRate playrate in playRateList)
				{
					playrate.WriteXml(xml);
				}
				xml.WriteEndElement();
			}
		}

		/// <summary>
		/// Each child is added through Add, so reading from XML also inserts new database rows
		/// under videoClipID.
		/// </summary>
		internal void ReadXmlNode(System.Xml.XmlNode node)
		{
			foreach( XmlNode childnode in node.ChildNodes)
			{				
				PlayRate pr = new PlayRate();				
				pr.ReadXmlNode(childnode);				
				Add(pr);
			}
		}
		#endregion		

		#region Public methods 
		/// <summary>
		/// This database adds a new PlayRate to the collection.
		/// </summary>
		/// <param name="PlayRate">A PlayRate object.</param>
		public void Add(PlayRate playRate)
		{
			// Only the values are copied. A new PlayRate with a new database ID is stored, not the
			// object that was passed in.
			Add(playRate.Rate, playRate.MarkIn, playRate.MarkOut, playRate.Duration);
		}

		/// <summary>
		/// Add a PlayRate directly.
		/// </summary>
		/// <param name="rate"></param>
		/// <param name="markin"></param>
		/// <param name="markout"></param>
		/// <param name="duration"></param>
		public void Add(decimal rate, int markin, int markout, int duration)
		{
			// First insert database record.
			PlayRate newPlayRate = new PlayRate();
			// The database row is inserted before the in-memory list changes, so a failed insert
			// leaves the collection unchanged.
			Data.InsertPlayRate(videoClipID, rate, markin, markout, duration, out newPlayRate.id);

			newPlayRate.Rate = rate;
			newPlayRate.MarkIn = markin;
			newPlayRate.MarkOut = markout;
			newPlayRate.Duration = duration;
			playRateList.Add(newPlayRate);
		}
		
		/// <summary>
		/// This routine deletes a PlayRate from the collection.
		/// </summary>
		/// <param name="PlayRate"></param>
		public void Remove(PlayRate playRate)
		{
			// Check if object if found in collection
			if (playRateList.Contains(playRate) == false)
				return;

			// delete from database.
			Data.DeletePlayRate(playRate.ID);

			// Remove it from collection.
			playRateList.Remove(playRate);
		}

		/// <summary>
		/// This routine clears all PlayRates from the collection and the database.
		/// </summary>
		public void Clear()
		{
			// The loop always removes index 0 because Remove shrinks the list. Each call deletes
			// one database row, so a failure part way leaves the remaining items in place.
			while (playRateList.Count > 0)
			{
				Remove(playRateList[0]);
			}
		}
		#endregion 

		#region IEnumerable Members

		/// <summary>
		/// Returns an enumerator instance used for MoveNext iteration.
		/// </summary>
		/// <returns></returns>
		public IEnumerator GetEnumerator()
		{
			return playRateList.GetEnumerator();
		}

		#endregion
	}	
}
