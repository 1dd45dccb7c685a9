using System;
using System.Xml;
using System.Runtime.InteropServices;


namespace JalnoTra
{
	/// <summary>
	/// This object is a container for a video clip within SYRITRA_DB.
	/// </summary>
	/// <remarks>
	/// The main purpose of this object is to allow play descriptive information to be maintained.
	/// </remarks>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[ComVisible(true)]
	[Guid("29EC1CD2-C60E-47d4-B734-E6B5BCFD975E")]
	public class PlayMemory : VideoClipMemory
	{
		#region Private Member Variables
		private League league = null;
		private int gameKey;
		private int playID;
		#endregion

		/// <summary>
		/// Class constructor
		/// </summary>
		public PlayMemory()
		{
		}

		#region Public nonvirtual properties

		/// <summary>
		/// The league the item is asscociated with.
		/// <seealso cref="League Class">League Class</seealso>.
		/// </summary>
		public League League
		{
			get{ return league; }
			set{ league = value; }
		}

		/// <summary>
		/// The Game_Key of the associated game.
		/// </summary>
		public int GameKey
		{
			get{ return gameKey; }
			set{ gameKey  = value; }
		}

		/// <summary>
		/// The Play_ID number.
		/// </summary>
		public int PlayID
		{
			get{ return playID; }
			set{ playID = value; }
		}
		#endregion

		#region Public Overridden virtual properties
		internal override MediaType ItemType
		{
			get{ return MediaType.Play; }
		}
		#endregion

		#region Internal Overridden instance methods

		/// <summary>
		/// Loads the object from a database recordset.
		/// </summary>
		/// <param name="rdr"></param>
		internal override void Load(System.Data.SqlClient.SqlDataReader rdr)
		{
			base.Load (rdr);
			// A null LeagueID leaves league untouched, so a reused object keeps whatever league it
			// already had.
			if(!Convert.IsDBNull(rdr["LeagueID"]))
			{
				// Even this in-memory variant resolves the league from the shared leagues
				// collection when it loads from a reader.
				league = MediaPlayListManager.LeaguesColl.FindById( (int)rdr["LeagueID"]);
			}
			gameKey = Data.GetNullInt(rdr, "GameKey");
			playID = Data.GetNullInt(rdr, "PlayID");
		}

		/// <summary>
		/// When overridden in a derived class, inserts a 
		/// new row in the database containing data 
		/// from this object.
		/// </summary>
		/// <remarks>
		/// This method is only accessible from within this assembly.
		/// <para>
		/// Implementations of this method should do the following:
		/// <list type="bullet">
		/// <item>
		/// <description>Ensure that the current media type is valide.</description>
		/// </item>
		/// <item>
		/// <description>Call the method <see cref="TimeCodeBaseObject.GetNextID">GetNextID</see> to assign an ID value to this object.</description>
		/// </item>
		/// <item>
		/// <description>Call an appropriate <see cref="Data">Data</see> object intanceInsert method to perform the database operation.</description>
		/// </item>
		/// </list>
		/// </para>
		/// </remarks>
		protected override void DbInsert()
		{
			// The next ID is taken from the parent before the insert so that it can be stored with
			// the new row.
			int? nextID = ParentObject.GetNextID(this);
			// The insert returns the new id and seqId through out parameters, and these set the
			// object's identity.
			Data.InsertMediaItem(out id, out seqId,
				MediaPlayListManager.ThisUser.ID,
				Name,
				Description,
				(int)ItemType,
				ParentObject.MediaItemID,
				true,
				RelativePath, 
				MarkIn,
				MarkOut,
				(int)VideoSource,
				(int)Orientation,
				FrameRate,
				league == null ? (int?)null : league.LeagueID,
				gameKey,
				playID,
				nextID,
				false);
		}

		/// <summary>
		/// When overridden in a derived class updates the database
		/// with data from this object.
		/// </summary>
		/// <remarks>
		/// This method ignores any contained objects.
		/// <para>
		/// Implementations of this method should use the corresponding <see cref="Data">Data</see> object instance method.
		/// </para>
		/// </remarks>
		protected override void DbUpdate()
		{
			// id.Value throws if the item has never been inserted, so an update requires an
			// earlier insert or load.
			int iID = id.Value;
			int iUserID = MediaPlayListManager.ThisUser.ID;
			string sName = Name;
			string sDesc = Description;
			// Plays are always saved as inheriting their playlist's permissions.
			bool inheritPermissions = true;
			string sPath = RelativePath;
			long markIn = MarkIn;
			long markOut = MarkOut;
            int? iVideoSource = (int)VideoSource;
            int? iOrientation = (int)Orientation;
            double? iFrameRate = FrameRate;
			// A missing league is written as a null LeagueID.
			int? iLeagueID = League == null ? (int?)null : League.LeagueID;
            Data.UpdateMediaItem(iID,
				iUserID,
				sName,
				sDesc,
				inheritPermissions,
				sPath,
				markIn,
				markOut,
                iVideoSource,
                iOrientation,
                iFrameRate,
                iLeagueID,
				gameKey,
				playID,
                DeletedDate,
				OriginalParentID);
		}

		/// <summary>
		/// Writes the contents of the current object to an 
		/// XmlWriter object.
		/// </summary>
		/// <param name="xml">The XmlWriter object.</param>
		internal override void WriteXml(System.Xml.XmlWriter xml)
		{
			base.WriteXml(xml);
			// The element names must match those read in ReadXmlNode.
			xml.WriteElementString("PlayID", PlayID.ToString());
			if(League != null)
			{
				xml.WriteElementString("League", League.LeagueID.ToString());
			}
			xml.WriteElementString("GameKey", GameKey.ToString());
		}

		/// <summary>
		/// Reads the contents of an Xml node into the current object instance.
		/// </summary>
		/// <param name="node">The node containing item properties.</param>
		internal override void ReadXmlNode(System.Xml.XmlNode node)
		{
			base.ReadXmlNode(node);
			// PlayID and GameKey are required; a missing element throws and bad text throws a
			// FormatException.
			playID = Int32.Parse(node["PlayID"].InnerText);
			XmlNode leagueNode = node["League"];
			if (leagueNode != null)
			{
				// The League element may hold either the numeric ID or the name. A new League is
				// built from a fixed set, so nothing depends on the shared leagues collection.
				if (leagueNode.InnerText == "1" ||
					leagueNode.InnerText == "SYRITRA"
					)
				league = new League(1, "SYRITRA");

				else if (leagueNode.InnerText == "2" ||
					leagueNode.InnerText == "NCAA")
				{
					league = new League(2, "NCAA");
				}
				else if (leagueNode.InnerText == "3" ||
					leagueNode.InnerText == "AAF")
				{
					league = new League(3, "AAF");
				}
				else
				{
					// Any other value, including an unknown ID, falls back to league 1.
					league = new League(1, "SYRITRA");
				}
			}
			// GameKey is read after the league, but the order has no effect because each element
			// is looked up by name.
			gameKey = Int32.Parse(node["GameKey"].InnerText);
		}
		#endregion

		#region Public Overridden instance methods

		/// <summary>
		/// Returns a shallow copy of the current <see cref="PlayMemory">PlayMemory</see> object.
		/// </summary>
		/// <returns>A MediaItemMemory object.</returns>
		public override MediaItemMemory Clone()
		{
            return (PlayMemory)MemberwiseClone();
		}
		#endregion

	}
}
