/*
 * Holds one video clip's relative path, in and out marks in frames, frame rate, source and
 * orientation. Load fills these from a database row and ReadXmlNode fills them from an XML node,
 * while WriteXml writes them back out. Setting MarkIn, MarkOut or FrameRate to a new value calls
 * PropertyChanged, which runs DbUpdate only when IsNew is false; DbInsert writes every field at
 * once. Play rates are loaded on first read of PlayRates, and SaveChildren can replace them from
 * XML.
 */
using System;
using System.Data.SqlClient;
using System.Xml;
using System.Runtime.InteropServices;

namespace JalnoTra
{
  /// <summary>
  /// Summary description for MediaItem.
  /// </summary>
	[ComVisible(true),
	GuidAttribute("3D708F56-79E2-4735-8819-3FDE1157C64D"),
	ClassInterfaceAttribute(ClassInterfaceType.AutoDual)]
	public class VideoClipMemory : MediaItemMemory
	{
    #region constructors
    public VideoClipMemory()
    {
    }
    #endregion
    #region public methods and properties
    /// <summary>
    /// DbInsert casts this value to int as the stored item type.
    /// </summary>
    internal override MediaType ItemType 
    {
      get 
      {
        return MediaType.VideoClip;
      }
    }
		public string RelativePath
		{
			get 
			{
				return relativePath;
			}
			set
			{
				relativePath = value;
			}
		}

		public int MarkIn 
		{
			get 
			{
				return markIn;
			}
			set 
			{
				// Setting the same value again skips PropertyChanged and so skips the database
				// write.
				if (markIn != value) 
				{
					markIn = value;
					PropertyChanged("MarkIn");
				}
			}
		}
		public int MarkOut 
		{
			get 
			{
				return markOut;
			}
			set 
			{
				if (markOut != value) 
				{
					markOut = value;
					PropertyChanged("MarkOut");
				}
			}
		}

    /// <summary>
    /// Loaded from the database for the current MediaItemID on first access, so WriteXml triggers
    /// this load.
    /// </summary>
    public PlayRates PlayRates
    {
      get
      {
        if (playRates == null)
        {
          playRates = new PlayRates(MediaItemID);
            playRates.Load();
        }
        return playRates;
      }
    }

    /// <summary>
    /// base.Load reads the shared columns first. A DBNull RelativePath becomes an empty string, and
    /// a DBNull MarkIn, MarkOut or FrameRate becomes 0.
    /// </summary>
    internal override void Load(SqlDataReader rdr) 
    {
      base.Load(rdr);
      
      if (Data.IsDBNull(rdr, "RelativePath"))
			{
				relativePath = String.Empty;
			}
      else
			{
				relativePath = rdr["RelativePath"].ToString();
			}
      
      if (Data.IsDBNull(rdr, "MarkIn"))
      {
        markIn = 0;
      }
      else
			{
				markIn = (int)rdr["MarkIn"];
			}
      
      if (Data.IsDBNull(rdr, "MarkOut")) 
      {
        markOut = 0;
      }
      else
			{
        			markOut = (int)rdr["MarkOut"];
			}
      
      if (Data.IsDBNull(rdr, "FrameRate"))
      {
        frameRate = 0.0;
      }
      else
			{
        			frameRate = (double)rdr["FrameRate"];
			}
      
      // A null ID becomes 0, which is None; any other number is cast without being checked against
      // the enum.
      orientation = (Orientation) Data.GetNullInt(rdr, "OrientationID", 0);
      videoSource = (VideoSource)Data.GetNullInt(rdr, "VideoSourceID", 0);
    }
    internal void PropertyChanged(string propertyName) {
      // Items that are still new are not in the database, so changes wait for DbInsert, which
      // sends every field.
      if (!IsNew)
          DbUpdate();
    }
    #endregion

    #region database methods
    protected override void DbInsert()
    {
      // Asks the parent for the next position. InsertMediaItem then writes back id and seqId
      // through its out parameters.
      Nullable<int> position = ParentObject.GetNextID(this);
      Data.InsertMediaItem(out id, out seqId,
        MediaPlayListManager.ThisUser.ID, 
        Name , Description, (int)ItemType, 
        ParentObject.MediaItemID, true,
        RelativePath, MarkIn, MarkOut, (int)VideoSource, (int)Orientation,FrameRate, null, null, null,
        position, false);
    }

    protected override void DbUpdate() {
      // id.Value throws InvalidOperationException while id has no value.
      Data.UpdateMediaItem(
        id.Value,
        MediaPlayListManager.ThisUser.ID,
        name,
        Description,
        true, relativePath, MarkIn, MarkOut, (int)VideoSource, (int)Orientation, FrameRate, null, null, null,
        DeletedDate,
        OriginalParentID);
    }
    #endregion

    #region member variables
    private string relativePath;
    private int markIn = 0;
    private int markOut = 0;
    private PlayRates playRates;
    private VideoSource videoSource = VideoSource.None;
    private double frameRate=0.0;
    private Orientation orientation = Orientation.None;

    #endregion
    internal override void WriteXml(XmlWriter xml) 
    {
      // Throws if relativePath was never set, because only Load and ReadXmlNode give it a value.
      xml.WriteElementString("RelativePath", relativePath.ToString());
      xml.WriteElementString("MarkIn", MarkIn.ToString());
      xml.WriteElementString("MarkOut", MarkOut.ToString());
      xml.WriteElementString("VideoSource", ((int)videoSource).ToString());
      xml.WriteElementString("Orientation", ((int)orientation).ToString());
      // The frame rate is written in full, so 29.97 is written as 29.97.
      xml.WriteElementString("FrameRate", XmlConvert.ToString(frameRate));
      PlayRates.WriteXml(xml);
    }
    internal override void ReadXmlNode(XmlNode node)
    {
      base.ReadXmlNode(node);
      
      // RelativePath, MarkIn and MarkOut must be present. A missing element throws a null
      // reference error, and non-numeric marks throw a FormatException.
      relativePath = (node["RelativePath"]).InnerText;
      markIn = int.Parse(node["MarkIn"].InnerText);
      markOut = int.Parse(node["MarkOut"].InnerText);
	  // Accepts both enum names and numbers. The name test is case-sensitive, and "Sideline" maps
	  // to SideLine.
	  if (node["VideoSource"].InnerText == "None")
	  {
		  videoSource = VideoSource.None;
	  }
	  else if (node["VideoSource"].InnerText == "Scoreboard")
	  {
		  videoSource = VideoSource.Scoreboard;
	  }
	  else if (node["VideoSource"].InnerText == "Sideline")
	  {
		  videoSource = VideoSource.SideLine;
	  }
	  else if (node["VideoSource"].InnerText == "Endzone")
	  {
		  videoSource = VideoSource.Endzone;
	  }
	  else if (node["VideoSource"].InnerText == "Network")
	  {
		  videoSource = VideoSource.Network;
	  }
	  else if (node["VideoSource"].InnerText == "All29")
	  {
		  videoSource = VideoSource.All29;
	  }
	  else if (node["VideoSource"].InnerText == "Endzone2")
	  {
		  videoSource = VideoSource.Endzone2;
	  }
	  else
	  {
		  // Any other text must parse as an integer or it throws; the number is not checked
		  // against the enum.
		  videoSource = (VideoSource)int.Parse(node["VideoSource"].InnerText);
	  }
			// A missing Orientation element defaults to South, not None.
			orientation = ((node["Orientation"] != null) ? 
				(Orientation)int.Parse(node["Orientation"].InnerText) :
				Orientation.South);
			// FrameRate is optional here; when it is absent, the earlier value is kept.
			if (node["FrameRate"] != null)
        frameRate = XmlConvert.ToDouble(node["FrameRate"].InnerText);
    }

    internal override void SaveChildren(XmlNode node) 
    {
      base.SaveChildren(node);
      // Play rates are replaced only when a PlayRates child exists. Otherwise any cached or lazily
      // loaded play rates stay as they are.
      XmlNode playRateNode = node["PlayRates"];
      if (playRateNode != null) 
      {
        playRates = new PlayRates(MediaItemID);
        playRates.ReadXmlNode(playRateNode);
      }

    }
		/// <summary>
		/// No setter runs here, so nothing is written to the database. The copy shares this
		/// instance's cached playRates object and every base field, including id.
		/// </summary>
		public override MediaItemMemory Clone()
		{
			// Returns a shallow copy of this instance.
			return (VideoClipMemory)MemberwiseClone();
		}
    
    public int Duration 
    {
      get
      {
        // Counted in frames; for example MarkIn 100 and MarkOut 250 give 150. Equal or reversed
        // marks give -1.
        if (markOut > markIn)
        {
          return markOut - markIn;
        }
        else
        {
          return -1;
        }
      }
    }

    public double DurationSeconds
    {
      get
      {
        if ((markOut > markIn) && (frameRate > 0.0))
        {
          // For example, 150 frames at 25.0 give 6.0 seconds. A zero rate gives -1.0.
          return((double)(markOut - markIn) / frameRate);
        }
        else
        {
          return -1.0;
        }
      }
    }
		public VideoSource VideoSource
		{
			get
			{
				return videoSource;
			}
			set
			{
				// The VideoSource and Orientation setters only change the field. The new value is
				// stored on the next DbInsert or DbUpdate.
				videoSource = value;
			}
		}
		public double FrameRate
		{
			get { return frameRate; }
			set
			{
				if (frameRate != value)
				{
					frameRate = value;
					PropertyChanged("FrameRate");
				}
			}
		}

		public Orientation Orientation
		{
			get
			{
				return orientation;
			}
			set
			{
				orientation = value;
			}
		}

	}
}
