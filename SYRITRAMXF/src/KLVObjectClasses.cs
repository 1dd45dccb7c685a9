/*
 * Turns single KLV packets of an MXF stream into typed objects. Each class's static Parse records
 * the reader's current position, builds the instance and calls its Create override; Parse returns
 * null if Create returns false, but every Create here returns true. Some Create methods decode the
 * value: the index table segment's tag/length items and the random index pack's entries. The
 * others only classify the packet from bytes of its key and seek the reader past the value.
 * UnknownData's Create jumps to the stop position; the filler, essence and registry classes reuse
 * it and classify inside their constructors, while ToString and PackString give a summary and a
 * fixed label.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace SYRITRA.MXF
{
    /// <summary>
    /// Classifies a DV container label from key byte 14 alone and reads none of the value bytes.
    /// </summary>
    public class DVContainer : Pack
    {
        /// <summary>
        /// Each member's number equals the raw byte 14 code, so the switch in Create maps the byte
        /// to the value one to one.
        /// </summary>
        public enum DVTypeEnum
        {
            Not_used = 0,
            DV25_525_60i = 0x01,
            DV25_625_50i = 0x02,
            Registered_Quality_DV25_525_60i = 0x03,
            Registered_Quality_DV25_656_50i = 0x04,
            Undefined_DV = 0x3f,
            DV25_Based_525_60i = 0x40,
            DV25_Based_625_50i = 0x41,
            DV50_Based_525_60i = 0x50,
            DV50_Based_625_50i = 0x51,
            DV100_Based_1080_60i = 0x60,
            DV100_Based_1080_50i = 0x61,
            DV100_Based_720_60p = 0x62,
            DV100_Based_720_50p = 0x63,
            DV_Based_Undefined = 0x7f,
        }

        /// <summary>
        /// The position passed to the base is where the reader stands when Parse is called, and
        /// Create later seeks relative to it, so the reader must already be at the point the packet
        /// length is counted from.
        /// </summary>
        public static DVContainer Parse(byte[] key, BinaryReader reader, long length)
        {
            DVContainer container = new DVContainer(key, reader.BaseStream.Position, length);
            if (!container.Create(reader)) container = null;

            return container;
        }

        public DVContainer(byte[] key, long position, long length)
            : base(key, position, length)
        {
        }

        /// <summary>
        /// Byte 14 picks the type, so 0x51 gives DV50_Based_625_50i. Any code missing from the
        /// enum, such as 0x05 or 0x42, falls to the default and reads as Not_used, the same as a
        /// real 0.
        /// </summary>
        protected override bool Create(BinaryReader reader)
        {
            switch (_SYRITRA_Key[14])
            {
                case 0: DVType = DVTypeEnum.Not_used; break;
                case 1: DVType = DVTypeEnum.DV25_525_60i; break;
                case 2: DVType = DVTypeEnum.DV25_625_50i; break;
                case 3: DVType = DVTypeEnum.Registered_Quality_DV25_525_60i; break;
                case 4: DVType = DVTypeEnum.Registered_Quality_DV25_656_50i; break;
                case 0x3f: DVType = DVTypeEnum.Undefined_DV; break;
                case 0x40: DVType = DVTypeEnum.DV25_Based_525_60i; break;
                case 0x41: DVType = DVTypeEnum.DV25_Based_625_50i; break;
                case 0x50: DVType = DVTypeEnum.DV50_Based_525_60i; break;
                case 0x51: DVType = DVTypeEnum.DV50_Based_625_50i; break;
                case 0x60: DVType = DVTypeEnum.DV100_Based_1080_60i; break;
                case 0x61: DVType = DVTypeEnum.DV100_Based_1080_50i; break;
                case 0x62: DVType = DVTypeEnum.DV100_Based_720_60p; break;
                case 0x63: DVType = DVTypeEnum.DV100_Based_720_50p; break;
                case 0x7f: DVType = DVTypeEnum.DV_Based_Undefined; break;
                default: DVType = DVTypeEnum.Not_used; break;
            }

            // Skips the value without reading it, so the next parse starts right after this packet
            // whatever the value holds.
            reader.BaseStream.Position = _SYRITRA_Position + _SYRITRA_PacketLength;
            return true;
        }

        public DVTypeEnum DVType { get; private set; }

        public override string ToString()
        {
            return "DV Container (" + DVType + ")";
        }

        public override string PackString()
        {
            return "DVContainer";
        }
    }

    /// <summary>
    /// Classifies an MPEG container label from key bytes 12, 13 and 15 and, like DVContainer, skips
    /// the value unread.
    /// </summary>
    public class MpegContainer : Pack
    {
        public enum MpegElementEnum
        {
            Unknown = 0,
            Picture = 0x01,
            Sound = 0x02,
            Data = 0x03,
        }

        /// <summary>
        /// Stays Unknown (0) unless Create matches byte 12, and byte 13 is kept as a raw count.
        /// </summary>
        private MpegElementEnum _mpeg_element = 0;
        private byte _essence_element_count = 0;

        public enum MpegWrapping
        {
            Not_used = 0,
            Frame_Wrapping = 0x01,
            Clip_Wrapping = 0x02,
            Custom_Stripe_Wrapping = 0x03,
            Custom_PES = 0x04,
            Custom_Fixed_Audio_Size = 0x05,
            Custom_Splice = 0x06,
            Custom_Closed_GOP = 0x07,
            Custom_Slave = 0x08,
            Reserved = 0x09,
            Custom_No_Specific_wrapping_constraints = 0x7f,
        }

        /// <summary>
        /// Set by Create from byte 15; the enum names bytes 0 to 8 directly, and 0x09 stands for
        /// the whole reserved range.
        /// </summary>
        private MpegWrapping _mpeg_wrapping = 0;

        public static MpegContainer Parse(byte[] key, BinaryReader reader, long length)
        {
            MpegContainer container = new MpegContainer(key, reader.BaseStream.Position, length);
            if (!container.Create(reader)) container = null;

            return container;
        }

        /// <summary>
        /// Protected, so instances come only from Parse or a subclass.
        /// </summary>
        protected MpegContainer(byte[] key, long position, long length)
            : base(key, position, length)
        {
        }

        /// <summary>
        /// Byte 12 values 0x15, 0x16 and 0x17 map to Picture, Sound and Data; any other value
        /// leaves the element Unknown.
        /// </summary>
        protected override bool Create(BinaryReader reader)
        {
            switch (_SYRITRA_Key[12])
            {
                case 0x15: _mpeg_element = MpegElementEnum.Picture; break;
                case 0x16: _mpeg_element = MpegElementEnum.Sound; break;
                case 0x17: _mpeg_element = MpegElementEnum.Data; break;
            }

            _essence_element_count = _SYRITRA_Key[13];

            // Bytes below 0x09 cast straight to the enum, so 0x02 gives Clip_Wrapping. Bytes from
            // 0x09 to 0x7e become Reserved, so 0x20 reads as Reserved, and 0x7f or more, such as
            // 0x80, gives Custom_No_Specific_wrapping_constraints.
            if (_SYRITRA_Key[15] < 0x09) _mpeg_wrapping = (MpegWrapping)_SYRITRA_Key[15];
            else if (_SYRITRA_Key[15] < 0x7f) _mpeg_wrapping = MpegWrapping.Reserved;
            else _mpeg_wrapping = MpegWrapping.Custom_No_Specific_wrapping_constraints;

            reader.BaseStream.Position = _SYRITRA_Position + _SYRITRA_PacketLength;
            return true;
        }

        public override string ToString()
        {
            return "Mpeg Container (" + _mpeg_element + " / " + _essence_element_count + " / " + _mpeg_wrapping + ")";
        }

        public override string PackString()
        {
            return "MpegContainer";
        }
    }

    /// <summary>
    /// Decodes an index table segment as a run of local set items. Each item has a 2-byte tag and a
    /// 2-byte length. Scalars fill the properties, and the two arrays fill DeltaEntries and
    /// IndexEntries.
    /// </summary>
    public class IndexTableSegment : Pack
    {
        public SingleKey InstanceUID { get; private set; }
        public string IndexEditRate { get; private set; }
        public UInt64 IndexStartPosition { get; private set; }
        public UInt64 IndexDuration { get; private set; }
        public UInt32 EditUnitByteCount { get; private set; }
        public UInt32 IndexSID { get; private set; }
        public UInt32 BodySID { get; private set; }
        public Byte SliceCount { get; private set; }
        public Byte PosTableCount { get; private set; }
        /// <summary>
        /// Both lists are created empty in Create, so a segment without the array tags still yields
        /// empty lists rather than null.
        /// </summary>
        public List<DeltaEntry> DeltaEntries { get; private set; }
        public List<IndexEntry> IndexEntries { get; private set; }

        /// <summary>
        /// One delta entry as read from a 6-byte record: a signed pos table index, a slice number
        /// and a 4-byte element delta.
        /// </summary>
        public struct DeltaEntry
        {
            private SByte _pos_table_index;
            private Byte _slice;
            private UInt32 _element_delta;

            public DeltaEntry(SByte pos_table_index, Byte slice, UInt32 element_delta)
            {
                _pos_table_index = pos_table_index;
                _slice = slice;
                _element_delta = element_delta;
            }

            public SByte PosTableIndex { get { return _pos_table_index; } }
            public Byte Slice { get { return _slice; } }
            public UInt32 ElementDelta { get { return _element_delta; } }
            public override string ToString()
            {
                return "Table Index " + _pos_table_index + " slice " + _slice +
                        " delta " + _element_delta;
            }
        }
        /// <summary>
        /// One edit unit's index entry. The flags byte is split into booleans and a frame type when
        /// it is built, and the slice and pos table arrays are kept as passed in.
        /// </summary>
        public struct IndexEntry
        {
            public enum FrameTypeEnum
            {
                Unknown = 0,
                I_Frame,
                P_Frame,
                B_Frame_backward_prediction,
                B_Frame_forward_and_backward_prediction,
            }

            private SByte _temporal_offset;
            private SByte _key_frame_offset;
            private Byte _flags;
            private UInt64 _stream_offset;
            private UInt32[] _slice_offset;
            private String[] _pos_table;

            private FrameTypeEnum _frame_type;
            private Boolean _random_access_flag;
            private Boolean _sequence_header_flag;
            private Boolean _forward_prediction_flag;
            private Boolean _back_prediction_flag;

            /// <summary>
            /// The arrays are stored by reference, so the SliceOffset and PosTable getters hand out
            /// the same arrays the parser filled.
            /// </summary>
            public IndexEntry(SByte temporal_offset, SByte key_frame_offset,
                              Byte flags, UInt64 stream_offset,
                              UInt32[] slice_offset, String[] pos_table)
            {
                _temporal_offset = temporal_offset;
                _key_frame_offset = key_frame_offset;
                _flags = flags;
                _stream_offset = stream_offset;
                _slice_offset = slice_offset;
                _pos_table = pos_table;

                // Bits 7 down to 4 of the flags give random access, sequence header, forward
                // prediction and backward prediction, in that order. For flags 0xA0, random access
                // and forward prediction are true and the other two are false.
                _random_access_flag = (_flags & 0x80) > 0;
                _sequence_header_flag = (_flags & 0x40) > 0;
                _forward_prediction_flag = (_flags & 0x20) > 0;
                _back_prediction_flag = (_flags & 0x10) > 0;
                switch ((_flags & 0x30) >> 4)
                {
                    case 0x00: _frame_type = FrameTypeEnum.I_Frame; break;
                    case 0x02: _frame_type = FrameTypeEnum.P_Frame; break;
                    case 0x01: _frame_type = FrameTypeEnum.B_Frame_backward_prediction; break;
                    case 0x03: _frame_type = FrameTypeEnum.B_Frame_forward_and_backward_prediction; break;
                    default: _frame_type = FrameTypeEnum.Unknown; break;
                }
            }

            public SByte TemporalOffset { get { return _temporal_offset; } }
            public SByte KeyFrameOffset { get { return _key_frame_offset; } }
            public Byte Flags { get { return _flags; } }
            public Boolean RandomAccess { get { return _random_access_flag; } }
            public Boolean SequenceHeader { get { return _sequence_header_flag; } }
            public Boolean ForwardPrediction { get { return _forward_prediction_flag; } }
            public Boolean BackwardPrediction { get { return _back_prediction_flag; } }
            public FrameTypeEnum FrameType { get { return _frame_type; } }
            public UInt64 StreamOffset { get { return _stream_offset; } }

            public UInt32[] SliceOffset { get { return _slice_offset; } }
            public String[] PosTable { get { return _pos_table; } }

            /// <summary>
            /// Shows only the first letter of the frame type name (I, P, B or U), and only the
            /// first slice offset and first pos table entry when the arrays are non-empty.
            /// </summary>
            public override string ToString()
            {
                return "Temporal " + _temporal_offset + " Key Frame " + _key_frame_offset +
                        " Flags 0x" + _flags.ToString("x") +
                        " Frame Type " + _frame_type.ToString().ToCharArray()[0] +
                        " Stream " + _stream_offset +
                        (_slice_offset.Length > 0 ? " Slice " + _slice_offset[0] : "") +
                        ((_pos_table.Length > 0) ? " Pos Table " + _pos_table[0] : "");
            }
        }

        public static IndexTableSegment Parse(byte[] key, BinaryReader reader, long length)
        {
            IndexTableSegment container = new IndexTableSegment(key, reader.BaseStream.Position, length);
            if (!container.Create(reader)) container = null;

            return container;
        }

        protected IndexTableSegment(byte[] key, long position, long length)
            : base(key, position, length)
        {
        }

        public override string ToString()
        {
            return "Index Table Segment";
        }

        public override string PackString()
        {
            return "IndexTableSegment";
        }

        /// <summary>
        /// Reads items until the stop position. The edit rate and UID get defaults first, so a
        /// segment lacking those tags still returns a non-null string and key.
        /// </summary>
        protected override bool Create(BinaryReader reader)
        {
            InstanceUID = SingleKey.Empty;
            IndexEditRate = "";
            DeltaEntries = new List<DeltaEntry>();
            IndexEntries = new List<IndexEntry>();

            while (reader.BaseStream.Position < _SYRITRA_StopPosition)
            {
                // Start of the item's 4-byte header, used by the default branch to skip items it
                // does not know.
                long start = reader.BaseStream.Position;

                // The tag and length, like every multi-byte number here, pass through the
                // Utilities swap helpers; the 16 UID bytes are taken raw.
                UInt16 tag = Utilities.Swap16(reader.ReadUInt16());
                UInt16 length = Utilities.Swap16(reader.ReadUInt16());

                switch (tag)
                {
                    case 0x3c0a:
                        InstanceUID = new SingleKey(reader.ReadBytes(16));
                        break;
                    case 0x3f0b:
                        // Stored as text from two 4-byte words, so the words 25 and 1 give "25/1".
                        IndexEditRate = Utilities.Swap32(reader.ReadUInt32()) + "/" + Utilities.Swap32(reader.ReadUInt32());
                        break;
                    case 0x3f0c:
                        IndexStartPosition = Utilities.Swap64(reader.ReadUInt64());
                        break;
                    case 0x3f0d:
                        IndexDuration = Utilities.Swap64(reader.ReadUInt64());
                        break;
                    case 0x3f05:
                        EditUnitByteCount = Utilities.Swap32(reader.ReadUInt32());
                        break;
                    case 0x3f06:
                        IndexSID = Utilities.Swap32(reader.ReadUInt32());
                        break;
                    case 0x3f07:
                        BodySID = Utilities.Swap32(reader.ReadUInt32());
                        break;
                    case 0x3f08:
                        SliceCount = reader.ReadByte();
                        break;
                    case 0x3f0e:
                        PosTableCount = reader.ReadByte();
                        break;
                    // A delta entry array starts with an 8-byte header: a 4-byte entry count and a
                    // 4-byte length per entry.
                    case 0x3f09:
                        Int64 delta_entry_count = Utilities.Swap32(reader.ReadUInt32());
                        UInt32 delta_entry_length = Utilities.Swap32(reader.ReadUInt32());
                        // The count is clamped to what fits before the stop position. With a
                        // header count of 10, a length of 6 and 30 bytes left, only 30 / 6 = 5
                        // entries are read. A zero entry length reads none, which also avoids
                        // dividing by zero.
                        long delta_remaining = Math.Max(0L, _SYRITRA_StopPosition - reader.BaseStream.Position);
                        if (delta_entry_length == 0) delta_entry_count = 0;
                        else if (delta_entry_count > delta_remaining / delta_entry_length) delta_entry_count = delta_remaining / delta_entry_length;
                        for (UInt32 i = 0; i < delta_entry_count; i++)
                        {
                            // Only 6-byte entries match DeltaEntry's layout and are decoded;
                            // entries of any other length are skipped by that length, so the
                            // reader still ends after the array.
                            if (delta_entry_length == 6) DeltaEntries.Add(new DeltaEntry(reader.ReadSByte(), reader.ReadByte(), Utilities.Swap32(reader.ReadUInt32())));
                            else reader.BaseStream.Position += delta_entry_length;
                        }
                        break;
                    case 0x3f0A:
                        // An index entry array has the same 8-byte count and length header; a zero
                        // count or a zero length leaves the array unread.
                        Int64 index_entry_count = Utilities.Swap32(reader.ReadUInt32());
                        UInt32 index_entry_length = Utilities.Swap32(reader.ReadUInt32());
                        if ((index_entry_count > 0) && (index_entry_length > 0))
                        {
                            long index_remaining = Math.Max(0L, _SYRITRA_StopPosition - reader.BaseStream.Position);
                            // Clamped in the same way as the delta array, by the declared entry
                            // length and the bytes left before the stop position.
                            if (index_entry_count > index_remaining / index_entry_length) index_entry_count = index_remaining / index_entry_length;
                            // Each entry is read as 11 fixed bytes, plus 4 per slice and 8 per pos
                            // table entry, with the array sizes taken from SliceCount and
                            // PosTableCount as set so far in this segment. With SliceCount 1 and
                            // PosTableCount 0, an entry takes 15 bytes.
                            for (UInt32 i = 0; i < index_entry_count; i++)
                            {
                                SByte temporal_offset = reader.ReadSByte();
                                SByte key_frame_offset = reader.ReadSByte();
                                Byte flags = reader.ReadByte();
                                UInt64 stream_offset = Utilities.Swap64(reader.ReadUInt64());
                                UInt32[] slice_offset = new UInt32[SliceCount];
                                for (int ix = 0; ix < slice_offset.Length; ix++)
                                {
                                    slice_offset[ix] = Utilities.Swap32(reader.ReadUInt32());
                                }
                                String[] pos_table = new String[PosTableCount];
                                for (int ix = 0; ix < pos_table.Length; ix++)
                                {
                                    // Each pos table value is two 4-byte words kept as "a/b" text,
                                    // as the edit rate is.
                                    pos_table[ix] = Utilities.Swap32(reader.ReadUInt32()) + "/" + Utilities.Swap32(reader.ReadUInt32());
                                }

                                IndexEntries.Add(new IndexEntry(temporal_offset, key_frame_offset, flags, stream_offset,
                                                                  slice_offset, pos_table));
                            }
                        }
                        break;
                    default:
                        // An unknown tag is skipped by its declared length plus the 4-byte tag and
                        // length header, which keeps the loop aligned on the next item.
                        reader.BaseStream.Position = start + 4 + length;
                        break;
                }
            }
            return true;
        }
    }

    /// <summary>
    /// Decodes a random index pack: a list of 12-byte body SID and offset pairs, followed by a
    /// 4-byte total length.
    /// </summary>
    public class RandomIndexPack : Pack
    {
        public class Entry
        {
            /// <summary>
            /// A 4-byte body stream ID paired with the 8-byte byte offset read after it.
            /// </summary>
            private UInt32 _body_sid;
            private UInt64 _offset;

            public Entry(UInt32 body_sid, UInt64 offset)
            {
                _body_sid = body_sid;
                _offset = offset;
            }

            public UInt32 BodySID { get { return _body_sid; } }
            public UInt64 Offset { get { return _offset; } }

            public override string ToString()
            {
                // Pads the hex to at least 4 and 8 digits, so SID 1 and offset 0x200 print as
                // 0x0001 and 0x00000200.
                return "Body SID 0x" + _body_sid.ToString("x").PadLeft(4, '0') + " offset 0x" + _offset.ToString("x").PadLeft(8, '0');
            }
        }
        /// <summary>
        /// Filled by Create; Entries returns this same list, not a copy.
        /// </summary>
        protected List<Entry> _entries = new List<Entry>();
        public List<Entry> Entries { get { return _entries; } }
        public static RandomIndexPack Parse(byte[] key, BinaryReader reader, long length)
        {
            RandomIndexPack container = new RandomIndexPack(key, reader.BaseStream.Position, length);
            if (!container.Create(reader)) container = null;

            return container;
        }

        protected RandomIndexPack(byte[] key, long position, long length)
            : base(key, position, length)
        {
        }

        public override string ToString()
        {
            return "Random Index Pack";
        }

        public override string PackString()
        {
            return "RandomIndexPack";
        }

        protected override bool Create(BinaryReader reader)
        {
            while (reader.BaseStream.Position < _SYRITRA_StopPosition)
            {
                long start = reader.BaseStream.Position;

                // The entry count comes from the packet length minus the trailing 4-byte total.
                // For a length of 40, (40 - 4) / 12 gives 3 entries, and together with the total
                // that reads all 40 bytes.
                Int64 entry_count = (_SYRITRA_PacketLength - 4) / 12;
                for (Int64 ix = 0; ix < entry_count; ix++)
                {
                    _entries.Add(new Entry(Utilities.Swap32(reader.ReadUInt32()), Utilities.Swap64(reader.ReadUInt64())));
                }
                // Read only to move the reader past the trailing total length; the value is not
                // kept.
                UInt32 total_length = Utilities.Swap32(reader.ReadUInt32());
            }

            return true;
        }
    }

    /// <summary>
    /// Base for packets whose value is never decoded; Create only moves the reader to the stop
    /// position.
    /// </summary>
    public class UnknownData : Pack
    {
        public static UnknownData Parse(byte[] key, BinaryReader reader, long length)
        {
            UnknownData container = new UnknownData(key, reader.BaseStream.Position, length);
            if (!container.Create(reader)) container = null;

            return container;
        }

        protected UnknownData(byte[] key, long position, long length)
            : base(key, position, length)
        {
        }

        public override string ToString()
        {
            return "Unknown Data";
        }

        public override string PackString()
        {
            return "UnknownData";
        }

        protected override bool Create(BinaryReader reader)
        {
            reader.BaseStream.Position = _SYRITRA_StopPosition;
            return true;
        }
    }

    /// <summary>
    /// Filler packet with UnknownData's skipping behaviour and its own labels only.
    /// </summary>
    public class KLVFiller : UnknownData
    {
        public static new KLVFiller Parse(byte[] key, BinaryReader reader, long length)
        {
            KLVFiller container = new KLVFiller(key, reader.BaseStream.Position, length);
            if (!container.Create(reader)) container = null;

            return container;
        }

        protected KLVFiller(byte[] key, long position, long length)
            : base(key, position, length)
        {
        }

        public override string ToString()
        {
            return "KLV Filler";
        }

        public override string PackString()
        {
            return "KLVFiller";
        }
    }

    /// <summary>
    /// Another filler kind, skipped the same way and told apart only by its labels.
    /// </summary>
    public class Filler : UnknownData
    {
        public static new Filler Parse(byte[] key, BinaryReader reader, long length)
        {
            Filler container = new Filler(key, reader.BaseStream.Position, length);
            if (!container.Create(reader)) container = null;

            return container;
        }

        protected Filler(byte[] key, long position, long length)
            : base(key, position, length)
        {
        }

        public override string ToString()
        {
            return "Filler";
        }

        public override string PackString()
        {
            return "Filler";
        }
    }

    /// <summary>
    /// Classifies an essence element from key bytes 12 and 13 in the constructor, then skips the
    /// value through UnknownData's Create, and numbers instances in creation order.
    /// </summary>
    public class EssenceElement : UnknownData
    {
        public enum EssenceElementEnum
        {
            Unknown = 0,
            CP_Picture = 0x01,
            CP_Sound = 0x02,
            CP_Data = 0x03,
            GC_Picture = 0x04,
            GC_Sound = 0x05,
            GC_Data = 0x06,
            GC_Compound = 0x07,
        }

        /// <summary>
        /// Static and shared by all instances of every parse in the process; only the constructor
        /// changes it, incrementing it once per element.
        /// </summary>
        private static int count;
        private int _number;

        private EssenceElementEnum _essence_element = 0;
        private byte _essence_element_count = 0;

        public static new EssenceElement Parse(byte[] key, BinaryReader reader, long length)
        {
            EssenceElement container = new EssenceElement(key, reader.BaseStream.Position, length);
            if (!container.Create(reader)) container = null;

            return container;
        }

        protected EssenceElement(byte[] key, long position, long length)
            : base(key, position, length)
        {
            // Byte 12 values 0x05 to 0x07 map to the CP kinds and 0x15 to 0x18 to the GC kinds. So
            // 0x16 gives GC_Sound, and any other value leaves Unknown.
            switch (_SYRITRA_Key[12])
            {
                case 0x05: _essence_element = EssenceElementEnum.CP_Picture; break;
                case 0x06: _essence_element = EssenceElementEnum.CP_Sound; break;
                case 0x07: _essence_element = EssenceElementEnum.CP_Data; break;
                case 0x15: _essence_element = EssenceElementEnum.GC_Picture; break;
                case 0x16: _essence_element = EssenceElementEnum.GC_Sound; break;
                case 0x17: _essence_element = EssenceElementEnum.GC_Data; break;
                case 0x18: _essence_element = EssenceElementEnum.GC_Compound; break;
            }

            _essence_element_count = _SYRITRA_Key[13];
            // Post-increment gives the first element number 0 and the third number 2, with count
            // then at 3.
            _number = count++;
        }

        public override string ToString()
        {
            // The count is read when ToString runs, not when the element was built, so after five
            // elements the first prints 0/5.
            return "Essence Element (" + _essence_element + " / " + _essence_element_count + ") " + _number + "/" + count;
        }

        public override string PackString()
        {
            return "EssenceElement";
        }
    }

    /// <summary>
    /// Tags a class 13 key with one of the enum's registry values from key bytes 7 and 9 together,
    /// then skips the value through UnknownData's Create.
    /// </summary>
    public class Class13 : UnknownData
    {
        public enum Class13Enum
        {
            Unknown = 0,
            AAF_Association,
            EBU_UER,
            Pro_MPEG_Forum,
            BBC,
            IRT,
            ARIB,
            AMIA,
            PBS,
            ASC,
            AES,
            Dutch_Guild,
        }

        private Class13Enum _class_13 = 0;

        public static new Class13 Parse(byte[] key, BinaryReader reader, long length)
        {
            Class13 container = new Class13(key, reader.BaseStream.Position, length);
            if (!container.Create(reader)) container = null;

            return container;
        }

        protected Class13(byte[] key, long position, long length)
            : base(key, position, length)
        {
            // Each branch needs both bytes to match. A key with byte 9 of 0x02 but byte 7 of 0x01
            // matches no branch and stays Unknown, the same result as the explicit first branch.
            if ((0x01 == key[7]) && (key[9] == 0x00)) _class_13 = Class13Enum.Unknown;
            else if ((0x01 == key[7]) && (0x01 == key[9])) _class_13 = Class13Enum.AAF_Association;
            else if ((0x05 == key[7]) && (0x02 == key[9])) _class_13 = Class13Enum.EBU_UER;
            else if ((0x05 == key[7]) && (0x03 == key[9])) _class_13 = Class13Enum.Pro_MPEG_Forum;
            else if ((0x07 == key[7]) && (0x04 == key[9])) _class_13 = Class13Enum.BBC;
            else if ((0x07 == key[7]) && (0x05 == key[9])) _class_13 = Class13Enum.IRT;
            else if ((0x09 == key[7]) && (0x06 == key[9])) _class_13 = Class13Enum.ARIB;
            else if ((0x09 == key[7]) && (0x07 == key[9])) _class_13 = Class13Enum.AMIA;
            else if ((0x0a == key[7]) && (0x08 == key[9])) _class_13 = Class13Enum.PBS;
            else if ((0x0c == key[7]) && (0x09 == key[9])) _class_13 = Class13Enum.ASC;
            else if ((0x0c == key[7]) && (0x0a == key[9])) _class_13 = Class13Enum.AES;
            else if ((0x0c == key[7]) && (0x0b == key[9])) _class_13 = Class13Enum.Dutch_Guild;
        }

        public override string ToString()
        {
            return "Class 13 (public " + _class_13 + ")";
        }

        public override string PackString()
        {
            return "Class13";
        }
    }

    /// <summary>
    /// Tags a class 14 key with one of the enum's registry values from key bytes 7 and 9, skipping
    /// the value in the same way as Class13.
    /// </summary>
    public class Class14 : UnknownData
    {
        public enum Class14Enum
        {
            Unknown = 0,
            MISB_Systems,
            ASPA,
            MISB_Classified,
            Avid_Technology,
            CNN,
            Sony_Corporation,
            IdeasUnlimitedTV,
            IPV_Ltd,
            Dolby_Laboratories,
            Snell_and_Wilcox,
            Omneon_Video_Networks,
            Ascent_Media_Group,
            Quantel_Ltd,
            Panasonic,
            Grass_Valley,
            Doremi_Labs,
            EVS_Broadcast_Equipment,
            Turner_Broadcasting_System,
            NL_Technology,
            Harris_Corporation,
            Canon,
            D_BOX_Technologies,
            ARRI,
        }

        private Class14Enum _class_14 = 0;

        public static new Class14 Parse(byte[] key, BinaryReader reader, long length)
        {
            Class14 container = new Class14(key, reader.BaseStream.Position, length);
            if (!container.Create(reader)) container = null;

            return container;
        }

        protected Class14(byte[] key, long position, long length)
            : base(key, position, length)
        {
            // Byte 9 is different in every branch and byte 7 must also agree. Byte 9 of 0x04 gives
            // the fourth listed value only when byte 7 is 0x06, and any pair not listed leaves
            // Unknown.
            if ((0x01 == key[7]) && (key[9] == 0x00)) _class_14 = Class14Enum.Unknown;
            else if ((0x01 == key[7]) && (0x01 == key[9])) _class_14 = Class14Enum.MISB_Systems;
            else if ((0x01 == key[7]) && (0x02 == key[9])) _class_14 = Class14Enum.ASPA;
            else if ((0x01 == key[7]) && (0x03 == key[9])) _class_14 = Class14Enum.MISB_Classified;
            else if ((0x06 == key[7]) && (0x04 == key[9])) _class_14 = Class14Enum.Avid_Technology;
            else if ((0x06 == key[7]) && (0x05 == key[9])) _class_14 = Class14Enum.CNN;
            else if ((0x06 == key[7]) && (0x06 == key[9])) _class_14 = Class14Enum.Sony_Corporation;
            else if ((0x07 == key[7]) && (0x07 == key[9])) _class_14 = Class14Enum.IdeasUnlimitedTV;
            else if ((0x07 == key[7]) && (0x08 == key[9])) _class_14 = Class14Enum.IPV_Ltd;
            else if ((0x07 == key[7]) && (0x09 == key[9])) _class_14 = Class14Enum.Dolby_Laboratories;
            else if ((0x08 == key[7]) && (0x0a == key[9])) _class_14 = Class14Enum.Snell_and_Wilcox;
            else if ((0x09 == key[7]) && (0x0b == key[9])) _class_14 = Class14Enum.Omneon_Video_Networks;
            else if ((0x09 == key[7]) && (0x0c == key[9])) _class_14 = Class14Enum.Ascent_Media_Group;
            else if ((0x09 == key[7]) && (0x0d == key[9])) _class_14 = Class14Enum.Quantel_Ltd;
            else if ((0x09 == key[7]) && (0x0e == key[9])) _class_14 = Class14Enum.Panasonic;
            else if ((0x0a == key[7]) && (0x0f == key[9])) _class_14 = Class14Enum.Grass_Valley;
            else if ((0x0a == key[7]) && (0x10 == key[9])) _class_14 = Class14Enum.Doremi_Labs;
            else if ((0x0a == key[7]) && (0x11 == key[9])) _class_14 = Class14Enum.EVS_Broadcast_Equipment;
            else if ((0x0a == key[7]) && (0x12 == key[9])) _class_14 = Class14Enum.Turner_Broadcasting_System;
            else if ((0x0c == key[7]) && (0x13 == key[9])) _class_14 = Class14Enum.NL_Technology;
            else if ((0x0c == key[7]) && (0x14 == key[9])) _class_14 = Class14Enum.Harris_Corporation;
            else if ((0x0d == key[7]) && (0x15 == key[9])) _class_14 = Class14Enum.Canon;
            else if ((0x0d == key[7]) && (0x16 == key[9])) _class_14 = Class14Enum.D_BOX_Technologies;
            else if ((0x0d == key[7]) && (0x17 == key[9])) _class_14 = Class14Enum.ARRI;
        }

        public override string ToString()
        {
            return "Class 14 (private " + _class_14 + ")";
        }

        public override string PackString()
        {
            return "Class14";
        }
    }
}
