/*
 * Turns the local tag/length entries of structural metadata sets into typed objects. Each class
 * has a static Parse that builds an instance at the reader's current stream position, calls the
 * inherited Create, and returns null if Create reports failure. The base class hands each tag and
 * its value length to the CreateStructure override. Each override reads the values of the tags it
 * knows into properties and returns false for others. Subclasses pass tags they don't handle to
 * their base override, so a tag is offered to each level in turn, and false comes back only when
 * no level recognises it. Several overrides also append the keys they read to the inherited
 * _SYRITRA_StrongReferences list. ToString gives a display label and PackString a name without
 * spaces.
 */
using System;
using System.Collections.Generic;

namespace SYRITRA.MXF {
    /// <summary>
    /// Holds descriptive strings, two Version values, a product key and a modification date from
    /// one pack. The constructor gives every property an empty or minimum value, so a tag missing
    /// from the data leaves a defined default rather than null.
    /// </summary>
    public class Identification : StructuralMetaDataPack {
        /// <summary>
        /// Records the stream position before Create reads anything, so the object keeps where its
        /// value began. When Create returns false the partly filled object is dropped and null is
        /// returned; every Parse below repeats this pattern.
        /// </summary>
        static public Identification Parse(byte[] key, System.IO.BinaryReader reader, long length) {
            Identification retVal = new Identification(key, reader.BaseStream.Position, length);
            if (!retVal.Create(reader))
                retVal = null;
            return retVal;
        }

        protected Identification(byte[] key, long position, long length)
          : base(key, position, length) {
            CompanyName = "";
            ProductName = "";
            Version = SYRITRA.MXF.Version.Empty;
            VersionString = "";
            ProductUID = SingleKey.Empty;
            ModificationDate = DateTime.MinValue;
            ToolkitVersion = SYRITRA.MXF.Version.Empty;
            Platform = "";
        }

        /// <summary>
        /// Each recognised tag consumes its value from the reader. An unrecognised tag returns
        /// false without reading, so the reader still sits at the start of that value. A repeated
        /// tag simply overwrites the value set by the earlier one.
        /// </summary>
        protected override bool CreateStructure(System.IO.BinaryReader reader, ushort tag, ushort len) {
            bool retVal = true;
            switch (tag) {
                case 0x3C01:
                    CompanyName = GetString(reader, len);
                    break;
                case 0x3C02:
                    ProductName = GetString(reader, len);
                    break;
                case 0x3C03:
                    // Version.Create reads from the reader on its own and is not given len, so the
                    // number of bytes consumed is decided by Version rather than by the tag's
                    // length.
                    Version = MXF.Version.Create(reader);
                    break;
                case 0x3C04:
                    VersionString = GetString(reader, len);
                    break;
                case 0x3C05:
                    // The product key is always read as exactly 16 bytes, whatever len says.
                    ProductUID = new SingleKey(reader.ReadBytes(16));
                    break;
                case 0x3C06:
                    ModificationDate = GetTimestamp(reader, len);
                    break;
                case 0x3C07:
                    ToolkitVersion = MXF.Version.Create(reader);
                    break;
                case 0x3C08:
                    Platform = GetString(reader, len);
                    break;
                default:
                    retVal = false;
                    break;
            }

            return retVal;
        }

        public string CompanyName { get; private set; }
        public string ProductName { get; private set; }
        public Version Version { get; private set; }
        public string VersionString { get; private set; }
        public SingleKey ProductUID { get; private set; }
        public DateTime ModificationDate { get; private set; }
        public Version ToolkitVersion { get; private set; }
        public string Platform { get; private set; }

        public override string ToString() {
            return "Identification";
        }

        public override string PackString() {
            return ToString();
        }
    }

    /// <summary>
    /// Holds two lists of 16-byte keys. Both are copied into _SYRITRA_StrongReferences as well as
    /// kept in their own property, in the order their tags arrive.
    /// </summary>
    public class ContentStorage : StructuralMetaDataPack {
        static public ContentStorage Parse(byte[] key, System.IO.BinaryReader reader, long length) {
            ContentStorage retVal = new ContentStorage(key, reader.BaseStream.Position, length);
            if (!retVal.Create(reader))
                retVal = null;
            return retVal;
        }

        protected ContentStorage(byte[] key, long position, long length)
          : base(key, position, length) {
            Packages = new List<SingleKey>();
            EssenceContainers = new List<SingleKey>();
        }

        protected override bool CreateStructure(System.IO.BinaryReader reader, ushort tag, ushort len) {
            bool retVal = true;
            switch (tag) {
                case 0x1901:
                    Packages = GetBatch16(reader, len);
                    // AddRange only appends. A repeated 0x1901 tag replaces Packages but leaves
                    // the keys from the earlier occurrence in the reference list too.
                    _SYRITRA_StrongReferences.AddRange(Packages);
                    break;
                case 0x1902:
                    EssenceContainers = GetBatch16(reader, len);
                    _SYRITRA_StrongReferences.AddRange(EssenceContainers);
                    break;
                default:
                    retVal = false;
                    break;
            }

            return retVal;
        }

        public List<SingleKey> Packages { get; private set; }
        public List<SingleKey> EssenceContainers { get; private set; }

        public override string ToString() {
            return "Content Storage";
        }

        public override string PackString() {
            return "ContentStorage";
        }
    }

    /// <summary>
    /// Reads a 32-byte package key and two stream IDs; IndexSID and BodySID stay 0 when their tags
    /// are absent.
    /// </summary>
    public class EssenceContainer : StructuralMetaDataPack {
        static public EssenceContainer Parse(byte[] key, System.IO.BinaryReader reader, long length) {
            EssenceContainer retVal = new EssenceContainer(key, reader.BaseStream.Position, length);
            if (!retVal.Create(reader))
                retVal = null;
            return retVal;
        }

        protected EssenceContainer(byte[] key, long position, long length)
          : base(key, position, length) {
            LinkPackageUID = DoubleKey.Empty;
        }

        protected override bool CreateStructure(System.IO.BinaryReader reader, ushort tag, ushort len) {
            bool retVal = true;
            switch (tag) {
                case 0x2701:
                    // This key is 32 bytes and becomes a DoubleKey, unlike the 16-byte SingleKey
                    // fields, and it is not added to the strong references.
                    LinkPackageUID = new DoubleKey(reader.ReadBytes(32));
                    break;
                case 0x3F06:
                    // BinaryReader.ReadUInt32 reads little-endian. Every multi-byte integer read
                    // in this file passes through the matching Utilities.Swap16, Swap32 or Swap64
                    // before it is stored.
                    IndexSID = Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x3F07:
                    BodySID = Utilities.Swap32(reader.ReadUInt32());
                    break;
                default:
                    retVal = false;
                    break;
            }

            return retVal;
        }

        public DoubleKey LinkPackageUID { get; private set; }
        public uint IndexSID { get; private set; }
        public uint BodySID { get; private set; }

        public override string ToString() {
            return "Essence Container";
        }

        public override string PackString() {
            return "EssenceContainer";
        }
    }

    /// <summary>
    /// Abstract base for components that share the 0x0201 data-definition key and the 0x0202
    /// duration. Subclasses try their own tags first and fall back to this override, which ends the
    /// chain with false for anything else. Duration stays 0 when its tag is absent.
    /// </summary>
    public abstract class DataDefinitionAndDuration : StructuralMetaDataPack {
        protected DataDefinitionAndDuration(byte[] key, long position, long length)
          : base(key, position, length) {
            DataDefinition = SingleKey.Empty;
        }

        protected override bool CreateStructure(System.IO.BinaryReader reader, ushort tag, ushort len) {
            bool retVal = true;
            switch (tag) {
                case 0x0201:
                    DataDefinition = new SingleKey(reader.ReadBytes(16));
                    break;
                case 0x0202:
                    Duration = Utilities.Swap64(reader.ReadUInt64());
                    break;
                default:
                    retVal = false;
                    break;
            }

            return retVal;
        }

        public SingleKey DataDefinition { get; private set; }
        public ulong Duration { get; private set; }
    }

    /// <summary>
    /// Base for MaterialPackage and SourcePackage, which reuse this override for tags 0x4401 to
    /// 0x4405.
    /// </summary>
    public class GenericPackage : StructuralMetaDataPack {
        static public GenericPackage Parse(byte[] key, System.IO.BinaryReader reader, long length) {
            GenericPackage retVal = new GenericPackage(key, reader.BaseStream.Position, length);
            if (!retVal.Create(reader))
                retVal = null;
            return retVal;
        }

        protected GenericPackage(byte[] key, long position, long length)
          : base(key, position, length) {
            PackageUID = DoubleKey.Empty;
            Name = "";
            PackageCreationDate = DateTime.MinValue;
            PackageModifiedDate = DateTime.MinValue;
            Tracks = new List<SingleKey>();
        }

        public override string ToString() {
            return "Generic Package";
        }

        public override string PackString() {
            return "GenericPackage";
        }

        protected override bool CreateStructure(System.IO.BinaryReader reader, ushort tag, ushort len) {
            bool retVal = true;
            switch (tag) {
                case 0x4401:
                    PackageUID = new DoubleKey(reader.ReadBytes(32));
                    break;
                case 0x4402:
                    Name = GetString(reader, len);
                    break;
                // Creation date comes from 0x4405 and modified date from 0x4404; switch cases
                // match by value, so their order here has no effect.
                case 0x4405:
                    PackageCreationDate = GetTimestamp(reader, len);
                    break;
                case 0x4404:
                    PackageModifiedDate = GetTimestamp(reader, len);
                    break;
                case 0x4403:
                    // Of this pack's keys, only the track list is added to the strong references;
                    // PackageUID is kept only as a property.
                    Tracks = GetBatch16(reader, len);
                    _SYRITRA_StrongReferences.AddRange(Tracks);
                    break;
                default:
                    retVal = false;
                    break;
            }

            return retVal;
        }

        public DoubleKey PackageUID { get; private set; }
        public string Name { get; private set; }
        public DateTime PackageCreationDate { get; private set; }
        public DateTime PackageModifiedDate { get; private set; }
        public List<SingleKey> Tracks { get; private set; }
    }

    /// <summary>
    /// Keeps a single string from tag 0x4001 and returns false for any other tag.
    /// </summary>
    public class NetworkLocator : StructuralMetaDataPack {
        static public NetworkLocator Parse(byte[] key, System.IO.BinaryReader reader, long length) {
            NetworkLocator retVal = new NetworkLocator(key, reader.BaseStream.Position, length);
            if (!retVal.Create(reader))
                retVal = null;
            return retVal;
        }

        protected NetworkLocator(byte[] key, long position, long length)
          : base(key, position, length) {
            URLString = "";
        }

        public override string ToString() {
            return "Network Locator";
        }

        public override string PackString() {
            return "NetworkLocator";
        }

        protected override bool CreateStructure(System.IO.BinaryReader reader, ushort tag, ushort len) {
            bool retVal = true;
            switch (tag) {
                case 0x4001:
                    URLString = GetString(reader, len);
                    break;
                default:
                    retVal = false;
                    break;
            }

            return retVal;
        }

        public string URLString { get; private set; }
    }

    /// <summary>
    /// Keeps a single string from tag 0x4101 and returns false for any other tag.
    /// </summary>
    public class TextLocator : StructuralMetaDataPack {
        static public TextLocator Parse(byte[] key, System.IO.BinaryReader reader, long length) {
            TextLocator retVal = new TextLocator(key, reader.BaseStream.Position, length);
            if (!retVal.Create(reader))
                retVal = null;
            return retVal;
        }

        protected TextLocator(byte[] key, long position, long length)
          : base(key, position, length) {
            LocatorName = "";
        }

        public override string ToString() {
            return "Text Locator";
        }

        public override string PackString() {
            return "TextLocator";
        }

        protected override bool CreateStructure(System.IO.BinaryReader reader, ushort tag, ushort len) {
            bool retVal = true;
            switch (tag) {
                case 0x4101:
                    LocatorName = GetString(reader, len);
                    break;
                default:
                    retVal = false;
                    break;
            }

            return retVal;
        }

        public string LocatorName { get; private set; }
    }

    /// <summary>
    /// Base of EventTrack and StaticTrack. Neither adds tags, so both parse through this override.
    /// Numeric fields stay 0 and Sequence stays empty when their tags are absent.
    /// </summary>
    public class Track : StructuralMetaDataPack {
        static public Track Parse(byte[] key, System.IO.BinaryReader reader, long length) {
            Track retVal = new Track(key, reader.BaseStream.Position, length);
            if (!retVal.Create(reader))
                retVal = null;
            return retVal;
        }

        protected Track(byte[] key, long position, long length)
          : base(key, position, length) {
            TrackName = "";
            EditRate = "";
            Sequence = SingleKey.Empty;
        }

        protected override bool CreateStructure(System.IO.BinaryReader reader, ushort tag, ushort len) {
            bool retVal = true;
            switch (tag) {
                case 0x4801:
                    TrackID = Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x4804:
                    TrackNumber = Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x4802:
                    TrackName = GetString(reader, len);
                    break;
                case 0x4B01:
                    // Reads two unsigned 32-bit values in order and joins them with a slash, so 25
                    // then 1 gives the string "25/1". The fraction is neither reduced nor
                    // evaluated.
                    EditRate = Utilities.Swap32(reader.ReadUInt32()) + "/" +
                               Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x4B02:
                    Origin = Utilities.Swap64(reader.ReadUInt64());
                    break;
                case 0x4803:
                    Sequence = new SingleKey(reader.ReadBytes(16));
                    // A track refers to one sequence key, so Add is used rather than AddRange.
                    _SYRITRA_StrongReferences.Add(Sequence);
                    break;
                default:
                    retVal = false;
                    break;
            }

            return retVal;
        }

        public uint TrackID { get; private set; }
        public uint TrackNumber { get; private set; }
        public string TrackName { get; private set; }
        public string EditRate { get; private set; }
        public ulong Origin { get; private set; }
        public SingleKey Sequence { get; private set; }

        public override string ToString() {
            // TrackName starts empty, so a track without tag 0x4802 shows as "Track ()".
            return "Track (" + TrackName + ")";
        }

        public override string PackString() {
            return "Track";
        }
    }

    /// <summary>
    /// A component holding a list of component keys, plus the data definition and duration read by
    /// DataDefinitionAndDuration.
    /// </summary>
    public class Sequence : DataDefinitionAndDuration {
        static public Sequence Parse(byte[] key, System.IO.BinaryReader reader, long length) {
            Sequence retVal = new Sequence(key, reader.BaseStream.Position, length);
            if (!retVal.Create(reader))
                retVal = null;
            return retVal;
        }

        protected Sequence(byte[] key, long position, long length)
          : base(key, position, length) {
            StructuralComponents = new List<SingleKey>();
        }

        public override string ToString() {
            return "Sequence";
        }

        public override string PackString() {
            return "Sequence";
        }

        protected override bool CreateStructure(System.IO.BinaryReader reader, ushort tag, ushort len) {
            bool retVal = true;
            switch (tag) {
                case 0x1001:
                    StructuralComponents = GetBatch16(reader, len);
                    _SYRITRA_StrongReferences.AddRange(StructuralComponents);
                    break;
                default:
                    // Any tag other than 0x1001 goes to DataDefinitionAndDuration. A Sequence
                    // therefore fills DataDefinition and Duration too, and returns false only when
                    // neither level knows the tag.
                    retVal = base.CreateStructure(reader, tag, len);
                    break;
            }

            return retVal;
        }

        public List<SingleKey> StructuralComponents { get; private set; }
    }

    /// <summary>
    /// Adds three timecode tags to DataDefinitionAndDuration. The constructor sets nothing, so
    /// these value properties start at 0 and false.
    /// </summary>
    public class TimeCodeComponent : DataDefinitionAndDuration {
        static public TimeCodeComponent Parse(byte[] key, System.IO.BinaryReader reader, long length) {
            TimeCodeComponent retVal = new TimeCodeComponent(key, reader.BaseStream.Position, length);
            if (!retVal.Create(reader))
                retVal = null;
            return retVal;
        }

        protected TimeCodeComponent(byte[] key, long position, long length)
          : base(key, position, length) {
        }

        protected override bool CreateStructure(System.IO.BinaryReader reader, ushort tag, ushort len) {
            bool retVal = true;
            switch (tag) {
                case 0x1502:
                    RoundedTimeCodeBase = Utilities.Swap16(reader.ReadUInt16());
                    break;
                case 0x1501:
                    StartTimeCode = Utilities.Swap64(reader.ReadUInt64());
                    break;
                case 0x1503:
                    // Reads exactly one byte, whatever len says. Convert.ToBoolean treats any
                    // nonzero byte as true, so 1 and 255 both give true and only 0 gives false.
                    DropFrame = Convert.ToBoolean(reader.ReadByte());
                    break;
                default:
                    retVal = base.CreateStructure(reader, tag, len);
                    break;
            }

            return retVal;
        }

        public ushort RoundedTimeCodeBase { get; private set; }
        public ulong StartTimeCode { get; private set; }
        public bool DropFrame { get; private set; }

        public override string ToString() {
            return "Time Code Component";
        }

        public override string PackString() {
            return "TimeCodeComponent";
        }
    }

    /// <summary>
    /// Base of DMSourceClip. It adds a 32-byte package key, a track ID and a start position in
    /// front of DataDefinitionAndDuration.
    /// </summary>
    public class SourceClip : DataDefinitionAndDuration {
        static public SourceClip Parse(byte[] key, System.IO.BinaryReader reader, long length) {
            SourceClip retVal = new SourceClip(key, reader.BaseStream.Position, length);
            if (!retVal.Create(reader))
                retVal = null;
            return retVal;
        }

        protected SourceClip(byte[] key, long position, long length)
          : base(key, position, length) {
            SourcePackageID = DoubleKey.Empty;
        }

        protected override bool CreateStructure(System.IO.BinaryReader reader, ushort tag, ushort len) {
            bool retVal = true;
            switch (tag) {
                case 0x1101:
                    // Read as 32 bytes into a DoubleKey and not added to the strong references.
                    SourcePackageID = new DoubleKey(reader.ReadBytes(32));
                    break;
                case 0x1102:
                    SourceTrackID = Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x1201:
                    StartPosition = Utilities.Swap64(reader.ReadUInt64());
                    break;
                default:
                    retVal = base.CreateStructure(reader, tag, len);
                    break;
            }

            return retVal;
        }

        public ulong StartPosition { get; private set; }
        public DoubleKey SourcePackageID { get; private set; }
        public uint SourceTrackID { get; private set; }

        public override string ToString() {
            return "Source Clip";
        }

        public override string PackString() {
            return "SourceClip";
        }
    }

    /// <summary>
    /// Parses exactly like Track and differs only in its labels.
    /// </summary>
    public class EventTrack : Track {
        /// <summary>
        /// new hides Track.Parse. Static methods don't dispatch on type, so Track.Parse always
        /// builds a plain Track, and the caller must call EventTrack.Parse to get this type; the
        /// same holds for every Parse marked new below.
        /// </summary>
        static public new EventTrack Parse(byte[] key, System.IO.BinaryReader reader, long length) {
            EventTrack retVal = new EventTrack(key, reader.BaseStream.Position, length);
            if (!retVal.Create(reader))
                retVal = null;
            return retVal;
        }

        protected EventTrack(byte[] key, long position, long length)
          : base(key, position, length) {
        }

        public override string ToString() {
            return "Event Track (" + TrackName + ")";
        }

        public override string PackString() {
            return "EventTrack";
        }
    }

    /// <summary>
    /// Adds an event position, a comment, a track ID list and a framework key to
    /// DataDefinitionAndDuration.
    /// </summary>
    public class DMSegment : DataDefinitionAndDuration {
        static public DMSegment Parse(byte[] key, System.IO.BinaryReader reader, long length) {
            DMSegment retVal = new DMSegment(key, reader.BaseStream.Position, length);
            if (!retVal.Create(reader))
                retVal = null;
            return retVal;
        }

        protected DMSegment(byte[] key, long position, long length)
          : base(key, position, length) {
            EventComment = "";
            TrackIDs = new List<uint>();
            DMFramework = SingleKey.Empty;
        }

        protected override bool CreateStructure(System.IO.BinaryReader reader, ushort tag, ushort len) {
            bool retVal = true;
            switch (tag) {
                case 0x0601:
                    EventStartPosition = Utilities.Swap64(reader.ReadUInt64());
                    break;
                case 0x0602:
                    EventComment = GetString(reader, len);
                    break;
                case 0x6102:
                    // GetBatch4 returns a List<uint> that replaces the empty default list; these
                    // IDs are not added to the strong references.
                    TrackIDs = GetBatch4(reader, len);
                    break;
                case 0x6101:
                    DMFramework = new SingleKey(reader.ReadBytes(16));
                    // The framework key is the only key of this pack that is added to the strong
                    // references.
                    _SYRITRA_StrongReferences.Add(DMFramework);
                    break;
                default:
                    retVal = base.CreateStructure(reader, tag, len);
                    break;
            }

            return retVal;
        }

        public ulong EventStartPosition { get; private set; }
        public string EventComment { get; private set; }
        public List<uint> TrackIDs { get; private set; }
        public SingleKey DMFramework { get; private set; }

        public override string ToString() {
            // Both numbers are 0 when their tags were absent; EventStartPosition 0 and Duration
            // 250 give "DM Segment (0, 250)".
            return "DM Segment (" + EventStartPosition + ", " + Duration + ")";
        }

        public override string PackString() {
            return "DMSegment";
        }
    }

    /// <summary>
    /// Tags pass DMSourceClip, then SourceClip, then DataDefinitionAndDuration, and false comes
    /// back only when none of the three knows the tag.
    /// </summary>
    public class DMSourceClip : SourceClip {
        static public new DMSourceClip Parse(byte[] key, System.IO.BinaryReader reader, long length) {
            DMSourceClip retVal = new DMSourceClip(key, reader.BaseStream.Position, length);
            if (!retVal.Create(reader))
                retVal = null;
            return retVal;
        }

        protected DMSourceClip(byte[] key, long position, long length)
          : base(key, position, length) {
            TrackIDs = new List<uint>();
        }

        protected override bool CreateStructure(System.IO.BinaryReader reader, ushort tag, ushort len) {
            bool retVal = true;
            switch (tag) {
                case 0x6103:
                    // Tag 0x6103 is handled here, while DMSegment reads its track IDs from 0x6102;
                    // each is a separate tag value.
                    TrackIDs = GetBatch4(reader, len);
                    break;
                default:
                    retVal = base.CreateStructure(reader, tag, len);
                    break;
            }

            return retVal;
        }

        public List<uint> TrackIDs { get; private set; }

        public override string ToString() {
            return "DM SourceClip";
        }

        public override string PackString() {
            return "DMSourceClip";
        }
    }

    /// <summary>
    /// Parses exactly like Track and differs only in its labels.
    /// </summary>
    public class StaticTrack : Track {
        static public new StaticTrack Parse(byte[] key, System.IO.BinaryReader reader, long length) {
            StaticTrack retVal = new StaticTrack(key, reader.BaseStream.Position, length);
            if (!retVal.Create(reader))
                retVal = null;
            return retVal;
        }

        protected StaticTrack(byte[] key, long position, long length)
          : base(key, position, length) {
        }

        public override string ToString() {
            return "Static Track (" + TrackName + ")";
        }

        public override string PackString() {
            return "StaticTrack";
        }
    }

    /// <summary>
    /// Adds no tags to GenericPackage; only the labels differ.
    /// </summary>
    public class MaterialPackage : GenericPackage {
        static public new MaterialPackage Parse(byte[] key, System.IO.BinaryReader reader, long length) {
            MaterialPackage retVal = new MaterialPackage(key, reader.BaseStream.Position, length);
            if (!retVal.Create(reader))
                retVal = null;
            return retVal;
        }

        protected MaterialPackage(byte[] key, long position, long length)
          : base(key, position, length) {
        }

        public override string ToString() {
            return "Material Package";
        }

        public override string PackString() {
            return "MaterialPackage";
        }
    }

    /// <summary>
    /// Adds one descriptor key to the tags GenericPackage reads.
    /// </summary>
    public class SourcePackage : GenericPackage {
        static public new SourcePackage Parse(byte[] key, System.IO.BinaryReader reader, long length) {
            SourcePackage retVal = new SourcePackage(key, reader.BaseStream.Position, length);
            if (!retVal.Create(reader))
                retVal = null;
            return retVal;
        }

        protected SourcePackage(byte[] key, long position, long length)
          : base(key, position, length) {
            Descriptor = SingleKey.Empty;
        }

        protected override bool CreateStructure(System.IO.BinaryReader reader, ushort tag, ushort len) {
            bool retVal = true;
            switch (tag) {
                case 0x4701:
                    Descriptor = new SingleKey(reader.ReadBytes(16));
                    // The descriptor key goes into the strong references as well as the Descriptor
                    // property.
                    _SYRITRA_StrongReferences.Add(Descriptor);
                    break;
                default:
                    retVal = base.CreateStructure(reader, tag, len);
                    break;
            }

            return retVal;
        }

        public SingleKey Descriptor { get; private set; }

        public override string ToString() {
            // Name starts empty, so a package without tag 0x4402 shows as "Source Package ()".
            return "Source Package (" + Name + ")";
        }

        public override string PackString() {
            return "SourcePackage";
        }
    }

    /// <summary>
    /// Base for the picture descriptors below. Its override ends their chain, returning false for
    /// tags it doesn't know.
    /// </summary>
    public class FileDescriptor : StructuralMetaDataPack {
        static public FileDescriptor Parse(byte[] key, System.IO.BinaryReader reader, long length) {
            FileDescriptor retVal = new FileDescriptor(key, reader.BaseStream.Position, length);
            if (!retVal.Create(reader))
                retVal = null;
            return retVal;
        }

        protected FileDescriptor(byte[] key, long position, long length)
          : base(key, position, length) {
            SampleRate = "";
            EssenceContainer = SingleKey.Empty;
            Codec = SingleKey.Empty;
            Locators = new List<SingleKey>();
        }

        protected override bool CreateStructure(System.IO.BinaryReader reader, ushort tag, ushort len) {
            bool retVal = true;
            switch (tag) {
                case 0x3006:
                    LinkedTrackID = Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x3001:
                    // Built like Track.EditRate, so 30000 then 1001 gives "30000/1001".
                    SampleRate = Utilities.Swap32(reader.ReadUInt32()) + "/" +
                                 Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x3002:
                    ContainerDuration = Utilities.Swap64(reader.ReadUInt64());
                    break;
                case 0x3004:
                    // EssenceContainer and Codec are stored as keys only and are not added to the
                    // strong references.
                    EssenceContainer = new SingleKey(reader.ReadBytes(16));
                    break;
                case 0x3005:
                    Codec = new SingleKey(reader.ReadBytes(16));
                    break;
                case 0x2F01:
                    // Only the locator keys of this pack are added to the strong references.
                    Locators = GetBatch16(reader, len);
                    _SYRITRA_StrongReferences.AddRange(Locators);
                    break;
                default:
                    retVal = false;
                    break;
            }

            return retVal;
        }

        public uint LinkedTrackID { get; private set; }
        public string SampleRate { get; private set; }
        public ulong ContainerDuration { get; private set; }
        public SingleKey EssenceContainer { get; private set; }
        public SingleKey Codec { get; private set; }
        public List<SingleKey> Locators { get; private set; }

        public override string ToString() {
            return "File Descriptor";
        }

        public override string PackString() {
            return "FileDescriptor";
        }
    }

    /// <summary>
    /// Reads the picture layout, sizes and offsets, and passes any other tag to FileDescriptor.
    /// </summary>
    public class GenericPictureEssenceDescriptor : FileDescriptor {
        static public new GenericPictureEssenceDescriptor Parse(byte[] key, System.IO.BinaryReader reader, long length) {
            GenericPictureEssenceDescriptor retVal = new GenericPictureEssenceDescriptor(key, reader.BaseStream.Position, length);
            if (!retVal.Create(reader))
                retVal = null;
            return retVal;
        }

        protected GenericPictureEssenceDescriptor(byte[] key, long position, long length)
          : base(key, position, length) {
            // With no tag, SignalStandard stays 0 and FrameLayout stays Unknown (0xff), which
            // keeps an absent layout apart from Full_Frame (0). Numeric sizes and offsets stay 0.
            SignalStandard = SignalStandardEnum.No_specific_underlying_standard;
            FrameLayout = FrameLayoutEnum.Unknown;
            AspectRatio = "";
            VideoLineMap = new List<uint>();
            CaptureGamma = SingleKey.Empty;
            PictureEssenceCoding = SingleKey.Empty;
        }

        protected override bool CreateStructure(System.IO.BinaryReader reader, ushort tag, ushort len) {
            bool retVal = true;
            switch (tag) {
                case 0x3215:
                    // The byte is cast straight to the enum, so a byte such as 9 yields a
                    // SignalStandardEnum value that has no named member.
                    SignalStandard = (SignalStandardEnum)reader.ReadByte();
                    break;
                case 0x320C:
                    FrameLayout = (FrameLayoutEnum)reader.ReadByte();
                    break;
                case 0x3203:
                    StoredWidth = Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x3202:
                    StoredHeight = Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x3216:
                    // Casting the swapped uint to int in the default unchecked context keeps its
                    // bits, so 0xFFFFFFFF becomes -1; the other signed offsets below are read the
                    // same way.
                    StoredF2Offset = (int)Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x3205:
                    SampledWidth = Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x3204:
                    SampledHeight = Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x3206:
                    SampledXOffset = (int)Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x3207:
                    SampledYOffset = (int)Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x3208:
                    DisplayHeight = Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x3209:
                    DisplayWidth = Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x320A:
                    DisplayXOffset = (int)Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x320B:
                    DisplayYOffset = (int)Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x3217:
                    DisplayF2Offset = (int)Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x320E:
                    // Two unsigned 32-bit values joined with a slash, for example 16 then 9 gives
                    // "16/9".
                    AspectRatio = Utilities.Swap32(reader.ReadUInt32()) + "/" +
                                  Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x3218:
                    ActiveFormatDescriptor = reader.ReadByte();
                    break;
                case 0x320D:
                    // GetBatch4 gives the line numbers as a List<uint>; they are not keys and go
                    // nowhere else.
                    VideoLineMap = GetBatch4(reader, len);
                    break;
                case 0x320F:
                    AlphaTransparency = reader.ReadByte();
                    break;
                case 0x3210:
                    CaptureGamma = new SingleKey(reader.ReadBytes(16));
                    break;
                case 0x3211:
                    ImageAlignmentOffset = Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x3213:
                    ImageStartOffset = Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x3214:
                    ImageEndOffset = Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x3212:
                    FieldDominance = reader.ReadByte();
                    break;
                case 0x3201:
                    PictureEssenceCoding = new SingleKey(reader.ReadBytes(16));
                    break;
                default:
                    // Tags not listed above fall back to FileDescriptor's override.
                    retVal = base.CreateStructure(reader, tag, len);
                    break;
            }

            return retVal;
        }

        /// <summary>
        /// Filled from a single byte by the 0x3215 case, which casts it to this enum.
        /// </summary>
        public enum SignalStandardEnum : int {
            No_specific_underlying_standard = 0,
            Smpte_125M_line_interlaced = 1,
            Smpte_293M_line_progressive = 2,
            Smpte_347M = 3,
            Smpte_274M = 4,
            Smpte_296M = 5,
            Smpte_249M = 6
        }

        /// <summary>
        /// Filled from a single byte by the 0x320C case; Unknown is the constructor's default.
        /// </summary>
        public enum FrameLayoutEnum : int {
            Full_Frame = 0,
            Separate_Fields = 1,
            Single_Field = 2,
            Mixed_Fields = 3,
            Segmented_Frame = 4,
            Unknown = 0xff
        }

        public SignalStandardEnum SignalStandard { get; private set; }
        public FrameLayoutEnum FrameLayout { get; private set; }
        public uint StoredWidth { get; private set; }
        public uint StoredHeight { get; private set; }
        public int StoredF2Offset { get; private set; }
        public uint SampledWidth { get; private set; }
        public uint SampledHeight { get; private set; }
        public int SampledXOffset { get; private set; }
        public int SampledYOffset { get; private set; }
        public uint DisplayHeight { get; private set; }
        public uint DisplayWidth { get; private set; }
        public int DisplayXOffset { get; private set; }
        public int DisplayYOffset { get; private set; }
        public int DisplayF2Offset { get; private set; }
        public string AspectRatio { get; private set; }
        public byte ActiveFormatDescriptor { get; private set; }
        public List<uint> VideoLineMap { get; private set; }
        public byte AlphaTransparency { get; private set; }
        public SingleKey CaptureGamma { get; private set; }
        public uint ImageAlignmentOffset { get; private set; }
        public uint ImageStartOffset { get; private set; }
        public uint ImageEndOffset { get; private set; }
        public byte FieldDominance { get; private set; }
        public SingleKey PictureEssenceCoding { get; private set; }

        public override string ToString() {
            return "Generic Picture Essence Descriptor";
        }

        public override string PackString() {
            return "GenericPictureEssenceDescriptor";
        }
    }

    /// <summary>
    /// Keeps every tag that the picture, file-descriptor chain doesn't recognise, storing its raw
    /// value bytes in read order.
    /// </summary>
    public class UnknownPictureEssenceDescriptor : GenericPictureEssenceDescriptor {
        static public new UnknownPictureEssenceDescriptor Parse(byte[] key, System.IO.BinaryReader reader, long length) {
            UnknownPictureEssenceDescriptor retVal = new UnknownPictureEssenceDescriptor(key, reader.BaseStream.Position, length);
            if (!retVal.Create(reader))
                retVal = null;
            return retVal;
        }

        protected UnknownPictureEssenceDescriptor(byte[] key, long position, long length)
          : base(key, position, length) {
            KeyValuePairs = new List<KeyValuePair<ushort, ByteInfo>>();
        }

        protected override bool CreateStructure(System.IO.BinaryReader reader, ushort tag, ushort len) {
            // Every default branch down the chain returns false without reading, so the reader
            // still points at the value and exactly len bytes are captured. For example, an
            // unknown tag with len 4 stores 4 bytes wrapped in ByteInfo.
            if (!base.CreateStructure(reader, tag, len))
                KeyValuePairs.Add(new KeyValuePair<ushort, ByteInfo>(tag, new ByteInfo(reader.ReadBytes((int)len))));

            // Always returns true, so for this type an unrecognised tag never makes
            // CreateStructure fail. A repeated unknown tag is kept once for each occurrence.
            return true;
        }

        public List<KeyValuePair<ushort, ByteInfo>> KeyValuePairs { get; private set; }

        public override string ToString() {
            return "Unknown Picture Essence Descriptor";
        }

        public override string PackString() {
            return "UnknownPictureEssenceDescriptor";
        }
    }
}
