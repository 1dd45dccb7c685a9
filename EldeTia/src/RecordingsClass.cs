/*
 * Reads a list of recorded broadcasts from an XML file with XmlSerializer and exposes them as a
 * sortable collection. The constructor chooses the file path, creates the serializer and an empty
 * RecordingArray, then calls Load, which replaces the array only if the file exists. Load also
 * fills in DVR_Path on each Recording, because DVR_Path is not stored in the XML and the derived
 * capture path depends on it. Each Recording holds an optional Game with its Plays and a list of
 * Tags. Sort orders recordings newest first through Recording.CompareTo.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Xml;
using System.Xml.Serialization;
using System.Xml.Schema;
using System.Windows.Forms;
using Microsoft.VisualBasic;

public class RecordingsClass
{
    /// <summary>
    /// Default folder; the constructor uses it when no path is given, giving
    /// C:\Media\NFLDVR\Recordings.xml.
    /// </summary>
    string MediaPathDVR = @"C:\Media\NFLDVR";

    private RecordingArray mRecordings;
    private XmlSerializer serializer;
    private string mXmlPath;

    /// <summary>
    /// The new ID is one past the current count, so three loaded recordings give 4.
    /// </summary>
    private int GetNewID() { return mRecordings.Count + 1; }

    private void Load()
    {
        FileInfo fi = null;
        // If the file is missing, mRecordings stays as the empty array the constructor created.
        if (File.Exists(mXmlPath))
        {
            fi = new FileInfo(mXmlPath);
            mRecordings = (RecordingArray)serializer.Deserialize(fi.OpenRead());
            foreach (Recording rec in mRecordings)
            {
                // Sets DVR_Path to the folder holding the XML file, so
                // C:\Media\NFLDVR\Recordings.xml gives C:\Media\NFLDVR, and each capture file is
                // looked up next to the list.
                rec.DVR_Path = Directory.GetParent(mXmlPath).ToString();
                // An empty tag list is replaced with null, so later code sees either null or a
                // non-empty list.
                if (rec.Tags.Count == 0)
                {
                    rec.Tags = null;
                }
            }
        }
    }

    public class Tag
    {
        [XmlAttribute]
        public int ID;
        [XmlAttribute]
        public string Name;
        [XmlAttribute]
        public int MarkIn;
    }

    /// <summary>
    /// Strings start as empty strings rather than null, so an unset value is written as an empty
    /// attribute instead of being left out.
    /// </summary>
    public class Game
    {
        [XmlAttribute]
        public string Season = "";
        [XmlAttribute]
        public string SeasonType = "";
        [XmlAttribute]
        public string Week = "";
        [XmlAttribute]
        public int GameKey;
        [XmlAttribute]
        public string HomeClubCode = "";
        [XmlAttribute]
        public string HomeClubName = "";
        [XmlAttribute]
        public string HomeClubNickName = "";
        [XmlAttribute]
        public string HomeTeamScore = "";
        [XmlAttribute]
        public string VisitorClubCode = "";
        [XmlAttribute]
        public string VisitorClubName = "";
        [XmlAttribute]
        public string VisitorClubNickName = "";
        [XmlAttribute]
        public string VisitorTeamScore = "";
        [XmlAttribute]
        public string LastPlayDescription = "";
        [XmlAttribute]
        public string ScoreClubCode = "";
        [XmlAttribute]
        public string ScoreDescription = "";
        [XmlAttribute]
        public string ScoreClockTime = "";
        [XmlAttribute]
        public int ScoreQuarter;
        [XmlAttribute]
        public string Phase = "";
        [XmlAttribute]
        public string ClockTime = "";
        [XmlAttribute]
        public bool AdjustForDST;
        [XmlAttribute]
        public int GMTOffset;
        [XmlAttribute]
        public string GameDate = "";
        [XmlAttribute]
        public string StartTime = "";
        [XmlAttribute]
        public string StartTimeET = "";

        /// <summary>
        /// Plays is never read from or written to the XML, so after Load it is an empty list unless
        /// something else fills it.
        /// </summary>
        [XmlIgnore]
        public List<Play> Plays = new List<Play>();

        public class Play
        {
            internal int PlayID;
            internal int Quarter;
            internal string StartTime = "";
            internal string GameDate = "";
            internal string TimeOfDay = "";
            internal string PrePlayByPlay = "";
            internal string PlayDescription = "";

            /// <summary>
            /// Joins GameDate and TimeOfDay. A time before 10:00:00 is moved to the next day, so
            /// 09/08/2013 with 01:30:00 becomes 09/09/2013 01:30:00. The result is treated as UTC,
            /// converted to local time and formatted. An empty TimeOfDay returns an empty string.
            /// </summary>
            internal string TimeOfDayLocal
            {
                get
                {
                    if (!string.IsNullOrEmpty(this.TimeOfDay))
                    {
                        string dateTimeText = string.Format("{0} {1}", this.GameDate, this.TimeOfDay);
                        if (Microsoft.VisualBasic.DateAndTime.TimeValue(this.TimeOfDay) < Microsoft.VisualBasic.DateAndTime.TimeValue("10:00:00"))
                        {
                            DateTime nextDay = DateAndTime.DateAdd(DateInterval.Day, 1, Convert.ToDateTime(dateTimeText));
                            // The shifted date is turned back into text with the current culture
                            // and parsed again by Convert.ToDateTime below.
                            dateTimeText = nextDay.ToString();
                        }
                        return System.TimeZone.CurrentTimeZone.ToLocalTime(Convert.ToDateTime(dateTimeText)).ToString("MM/dd/yyyy HH:mm:ss");
                    }
                    return string.Empty;
                }
            }
        }
    }

    [XmlRoot(ElementName = "Recording")]
    public class Recording : IComparable
    {
        [XmlAttribute]
        public int ID;

        [XmlAttribute]
        public string Position;
        [XmlAttribute]
        public string CallLetters;
        [XmlAttribute]
        public string Network;
        [XmlAttribute]
        public string ProgramName;
        [XmlAttribute]
        public string ProgramDescription;
        [XmlAttribute]
        public string StartDateTime;
        [XmlAttribute]
        public string EndDateTime;
        [XmlAttribute]
        public int Duration;
        [XmlAttribute]
        public double FrameRate;

        /// <summary>
        /// Builds DVR_Path\yyyyMMdd\HHmmss_CallLetters.mpg from StartDateTime. A start of
        /// 2013-09-08 13:00:00 with CallLetters WXYZ gives DVR_Path\20130908\130000_WXYZ.mpg.
        /// StartDateTime must parse as a date and DVR_Path must already be set.
        /// </summary>
        [XmlIgnore]
        public string CaptureFilePath
        {
            get
            {
                return Path.Combine(this.DVR_Path, Convert.ToDateTime(this.StartDateTime).ToString("yyyyMMdd"), this.CaptureFileName);
            }
        }

        [XmlIgnore]
        public string CaptureFileName
        {
            get
            {
                return string.Format("{0}_{1}.mpg", Convert.ToDateTime(this.StartDateTime).ToString("HHmmss"), this.CallLetters);
            }
        }

        [XmlElement]
        public Game Game;
        [XmlArray]
        public List<Tag> Tags;

        /// <summary>
        /// Duration is a frame count: 1800 frames at 30 frames per second gives 60 seconds, and a
        /// frame rate of 0 gives 0.
        /// </summary>
        [XmlIgnore]
        public double DurationSeconds
        {
            get
            {
                return RecordingsClass.GetSecondsFromFrames(this.Duration, this.FrameRate);
            }
        }
        [XmlIgnore]
        public int LastViewedFrame;
        [XmlIgnore]
        public string DVR_Path;

        /// <summary>
        /// The date comparison is negated, so later start times sort first. Comparing with anything
        /// that is not a Recording throws ArgumentException.
        /// </summary>
        public int CompareTo(object obj)
        {
            Recording other = obj as Recording;
            if (other != null)
            {
                return (Convert.ToDateTime(this.StartDateTime).CompareTo(Convert.ToDateTime(other.StartDateTime)) * -1);
            }
            throw new ArgumentException("Object is not a recording");
        }
    }




    private static double GetSecondsFromFrames(int iFrames, double dFrameRate)
    {
        // Dividing a double by zero would give Infinity or NaN, so a zero frame rate returns 0
        // instead.
        if (dFrameRate == 0)
        {
            return 0;
        }
        return iFrames / dFrameRate;
    }

    /// <summary>
    /// XmlSerializer handles an ICollection type through its int indexer and its public Add method,
    /// so both are needed to load and save the Recordings element.
    /// </summary>
    [XmlRoot(ElementName = "Recordings")]
    public class RecordingArray : ICollection
    {
        private ArrayList recArray = new ArrayList();

        public Recording this[int index]
        {
            get
            {
                return ((Recording)(recArray[index]));
            }
        }

        public void CopyTo(Array a, int index)
        {
            recArray.CopyTo(a, index);
        }

        public int Count
        {
            get
            {
                return recArray.Count;
            }
        }

        public object SyncRoot
        {
            get
            {
                return this;
            }
        }

        public bool IsSynchronized
        {
            get
            {
                return false;
            }
        }

        public IEnumerator GetEnumerator()
        {
            return recArray.GetEnumerator();
        }

        public void Add(Recording rec)
        {
            recArray.Add(rec);
        }

        public void Remove(Recording rec)
        {
            recArray.Remove(rec);
        }

        /// <summary>
        /// ArrayList.Sort uses Recording.CompareTo, which gives newest-first order.
        /// </summary>
        public void Sort()
        {
            recArray.Sort();
        }
    }

    public string XMLPath
    {
        get { return mXmlPath; }
    }

    /// <summary>
    /// The serializer, the empty array and mXmlPath must all be set before Load runs. A null or
    /// empty path falls back to the default file.
    /// </summary>
    public RecordingsClass(string path="")
    {
        mRecordings = new RecordingArray();
        serializer = new XmlSerializer(typeof(RecordingArray));

        if (!string.IsNullOrEmpty(path))
        {            
            mXmlPath = path;
        }
        else
        {
            mXmlPath = string.Format(@"{0}\Recordings.xml", MediaPathDVR);
        }
        Load();
    }

    /// <summary>
    /// Returns the live array, so the caller sees later Sort calls and anything Load put in it.
    /// </summary>
    public ICollection Recordings
    {
        get { return mRecordings; }
    }

    public void Sort()
    {
        mRecordings.Sort();
    }
}
