/*
 * Represents a video clip media item: a relative path, mark-in and mark-out frame positions, a
 * frame rate, a video source, an orientation, and lazily loaded play rates. Values come from a
 * database row through Load or from XML through ReadXmlNode, each after the MediaItem base has
 * read its own part, and they go out through DbInsert, DbUpdate and WriteXml. Setting MarkIn,
 * MarkOut or FrameRate to a new value on a clip that is not new calls DbUpdate at once; the other
 * setters only change the field.
 */
using System;
using System.Data.SqlClient;
using System.Xml;
using System.Runtime.InteropServices;

namespace JalnoTra
{
  /// <summary>
  /// Stored by number in the database and in XML and cast back on read, so existing numbers must
  /// keep their meaning.
  /// </summary>
  public enum VideoSource
  {
    None=0,
    Scoreboard=1,
    SideLine = 2,
    Endzone = 3,
    Network = 4,
    All29 = 5,
    Endzone2=6
  }
  /// <summary>
  /// Stored by number like VideoSource, and cast back from the same int on read.
  /// </summary>
  public enum Orientation
  {
    None=0,
    North = 1,
    South = 2,
    East = 3,
    West = 4
  }
  /// <summary>
  /// Summary description for MediaItem.
  /// </summary>
	[ComVisible(true),
	GuidAttribute("4D708F56-79E2-4735-8819-3FDE1157C64D"),
	ClassInterfaceAttribute(ClassInterfaceType.AutoDual)]
	public class VideoClip : MediaItem
	{
    #region constructors
    public VideoClip()
    {
    }
    #endregion
    #region public methods and properties
    internal override MediaType ItemType 
    {
      get 
      {
        return MediaType.VideoClip;
      }
    }
		/// <summary>
		/// Setting this does not call PropertyChanged, so it does not write to the database by
		/// itself.
		/// </summary>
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

		/// <summary>
		/// Only a changed value is stored and passed to PropertyChanged, so assigning the same
		/// value never triggers a database update; MarkOut and FrameRate follow the same rule.
		/// </summary>
		public int MarkIn 
		{
			get 
			{
				return markIn;
			}
			set 
			{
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
    /// Created and loaded from the database for this clip's MediaItemID on first read, then reused.
    /// SaveChildren can replace it from XML.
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
    /// Runs the MediaItem part first. Each null column then falls back: RelativePath to an empty
    /// string, MarkIn, MarkOut and FrameRate to zero, and OrientationID and VideoSourceID to 0,
    /// which is None.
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
      
      orientation = (Orientation) Data.GetNullInt(rdr, "OrientationID", 0);
      videoSource = (VideoSource)Data.GetNullInt(rdr, "VideoSourceID", 0);
    }
    /// <summary>
    /// A clip still marked IsNew has no row to update; its current values are passed later by
    /// DbInsert.
    /// </summary>
    internal void PropertyChanged(string propertyName) {
      if (!IsNew)
          DbUpdate();
    }
    #endregion

    #region database methods
    protected override void DbInsert()
    {
      // The parent supplies the position value passed to the insert, and the out parameters fill
      // id and seqId.
      Nullable<int> position = ParentObject.GetNextID(this);
      Data.InsertMediaItem(out id, out seqId,
        MediaPlayListManager.ThisUser.ID, 
        Name , Description, (int)ItemType, 
        ParentObject.MediaItemID, true,
        RelativePath, MarkIn, MarkOut, (int)VideoSource, (int)Orientation,FrameRate, null, null, null,
        position, false);
    }

    /// <summary>
    /// Passes the clip's whole current state every time, whichever property changed.
    /// </summary>
    protected override void DbUpdate() {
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
    /// <summary>
    /// Reading PlayRates here loads them from the database if they have not been read yet.
    /// </summary>
    internal override void WriteXml(XmlWriter xml) 
    {
      xml.WriteElementString("RelativePath", relativePath.ToString());
      xml.WriteElementString("MarkIn", MarkIn.ToString());
      xml.WriteElementString("MarkOut", MarkOut.ToString());
      xml.WriteElementString("VideoSource", ((int)videoSource).ToString());
      xml.WriteElementString("Orientation", ((int)orientation).ToString());
      // The frame rate is written in full, so 29.97 is written as 29.97 and reads back as 29.97.
      xml.WriteElementString("FrameRate", XmlConvert.ToString(frameRate));
      PlayRates.WriteXml(xml);
    }
    /// <summary>
    /// Every element except FrameRate is required: a missing one makes node[...] null, and the
    /// InnerText read throws NullReferenceException. An absent FrameRate keeps the current value.
    /// Fields are set directly, so no DbUpdate runs.
    /// </summary>
    internal override void ReadXmlNode(XmlNode node)
    {
      base.ReadXmlNode(node);
      
      relativePath = (node["RelativePath"]).InnerText;
      markIn = int.Parse(node["MarkIn"].InnerText);
      markOut = int.Parse(node["MarkOut"].InnerText);
      videoSource = (VideoSource)int.Parse(node["VideoSource"].InnerText);
			orientation = (Orientation)int.Parse(node["Orientation"].InnerText);
      if (node["FrameRate"] != null)
        frameRate = XmlConvert.ToDouble(node["FrameRate"].InnerText);
    }

    /// <summary>
    /// Replaces the play rates only when a PlayRates element is present; otherwise the existing or
    /// lazily loaded set stays.
    /// </summary>
    internal override void SaveChildren(XmlNode node) 
    {
      base.SaveChildren(node);
      XmlNode playRateNode = node["PlayRates"];
      if (playRateNode != null) 
      {
        playRates = new PlayRates(MediaItemID);
        playRates.ReadXmlNode(playRateNode);
      }

    }
		/// <summary>
		/// Copies through the public setters. When MarkIn, MarkOut or FrameRate differs from the
		/// copy's own value, PropertyChanged runs on the copy and calls DbUpdate unless the copy is
		/// IsNew. Play rates are not copied; the copy loads its own on first read.
		/// </summary>
		public override MediaItem Clone()
		{
			VideoClip p = (VideoClip)(base.Clone());
			p.RelativePath = this.RelativePath;
			p.MarkIn = this.MarkIn;
			p.MarkOut = this.MarkOut;
			p.Orientation = this.Orientation;
			p.VideoSource = this.VideoSource;
			p.FrameRate = this.FrameRate;
			return p;
		}
    
    /// <summary>
    /// Length in frames between the marks: markIn 100 and markOut 400 give 300, while equal or
    /// reversed marks give -1.
    /// </summary>
    public int Duration 
    {
      get
      {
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

    /// <summary>
    /// Divides the same frame span by the frame rate: 300 frames at 30.0 give 10.0. A zero frame
    /// rate or a non-positive span returns -1.0 instead of dividing.
    /// </summary>
    public double DurationSeconds
    {
      get
      {
        if ((markOut > markIn) && (frameRate > 0.0))
        {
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
