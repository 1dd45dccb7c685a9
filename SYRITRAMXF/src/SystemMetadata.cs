/*
 * Parses two kinds of MXF system-item packs and defines the 16-byte and 32-byte key types used to
 * identify them. Each pack class has a static Parse that records the reader's current position,
 * runs its Create override to consume the body, and returns null if Create reports failure.
 * SystemMetadata decodes a fixed header, an optional label and two 17-byte time stamp fields.
 * SystemItemSet walks tagged items and skips their contents. Both leave the reader at the stop
 * position inherited from Pack, and SingleKey caches a dotted hex string and two 64-bit halves
 * that drive equality, hashing and ordering.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace SYRITRA.MXF {

    #region System Metadata

    /// <summary>
    /// Holds the decoded fields of a system metadata pack. Every property is set once inside
    /// Create.
    /// </summary>
    public class SystemMetadata : Pack {
        #region Public Methods

        /// <summary>
        /// The reader must be positioned at the first body byte, because that position is passed to
        /// the base constructor as the pack's start.
        /// </summary>
        public static SystemMetadata Parse( byte[] key, BinaryReader reader, long length ) {
            SystemMetadata pack = new SystemMetadata( key, reader.BaseStream.Position, length );
            if( false == pack.Create( reader ) ) {
                pack = null;
            }
            return pack;
        }
        public override string ToString( ) {
            return "System Metadata";
        }
        public override string PackString( ) {
            return "SystemMetadata";
        }

        #endregion

        #region Implementation

        /// <summary>
        /// Seeds the label and both time stamps so they are non-null when the bitmap says those
        /// fields are absent.
        /// </summary>
        protected SystemMetadata( byte[] key, long position, long length ) : base( key, position, length ) {
            this.SMPTEUniversalLabel = SingleKey.Empty;
            this.CreationDateTimeStamp = "";
            this.UserDateTimeStamp = "";
        }
        /// <summary>
        /// Reads the header in a fixed order, then two optional time fields of 17 bytes each. It
        /// finishes by jumping to the pack's stop position, so Parse's caller resumes after the
        /// pack whatever its real length.
        /// </summary>
        protected override bool Create( BinaryReader reader ) {
            // Each bitmap bit switches one field on. For example, 0x4C sets 0x40, 0x08 and 0x04,
            // so the label is read and picture and sound are flagged as present, while both time
            // stamps are skipped.
            this.Bitmap                 = reader.ReadByte( );
            bool priviledgedLabel       = ( 0x40 & Bitmap ) > 0;
            bool coordinatedTime        = ( 0x20 & Bitmap ) > 0;
            bool userTime               = ( 0x10 & Bitmap ) > 0;
            this.PictureItemPresent     = ( 0x08 & Bitmap ) > 0;
            this.SoundItemPresent       = ( 0x04 & Bitmap ) > 0;
            this.DataItemPresent        = ( 0x02 & Bitmap ) > 0;
            this.ControlElementPresent  = ( 0x01 & Bitmap ) > 0;
            this.ContentPackageRate     = reader.ReadByte( );
            this.ContentPackageType     = reader.ReadByte( );
            // Two-byte fields are passed through Utilities.Swap16 before they are stored.
            this.ChannelHandle          = SYRITRA.MXF.Utilities.Swap16( reader.ReadUInt16( ) );
            this.ContinuityHandle       = SYRITRA.MXF.Utilities.Swap16( reader.ReadUInt16( ) );

            // The 16-byte label is read only when bit 0x40 is set. Otherwise it keeps
            // SingleKey.Empty from the constructor.
            if( priviledgedLabel ) {
                this.SMPTEUniversalLabel = new SYRITRA.MXF.SingleKey( reader.ReadBytes( 16 ) );
            }

            // Both branches move the stream forward by 17 bytes: a type byte, 8 bytes that are
            // decoded, and 8 bytes that are skipped. This keeps the user time field at its fixed
            // offset whether or not the creation stamp is present.
            if( coordinatedTime ) {
                byte dateTimeType           = reader.ReadByte( );
                byte[] info                 = reader.ReadBytes( 8 );
                // Only type 0x82 is decoded. With any other type the bytes are still consumed, but
                // CreationDateTimeStamp stays empty.
                if( 0x82 == dateTimeType ) {
                    this.CreationDateTimeStamp = Smpte309M_DateTimeCode( info );
                }
                reader.BaseStream.Position += 8;
            } else {
                reader.BaseStream.Position += 17;
            }

            // This uses the same 17-byte layout as the creation stamp, but only type 0x81 is
            // decoded, and as a plain timecode without a date.
            if( userTime ) {
                byte timeCodeType       = reader.ReadByte( );
                byte[] timeCodeData     = reader.ReadBytes( 8 );
                if( 0x81 == timeCodeType ) {
                    this.UserDateTimeStamp = Smpte12M_TimeCode( timeCodeData );
                }
                reader.BaseStream.Position += 8;
            } else {
                reader.BaseStream.Position += 17;
            }

            // Jumping to the stop position discards any trailing bytes, so later reads stay
            // aligned with the pack boundary.
            reader.BaseStream.Position = _SYRITRA_StopPosition;
            return true;
        }

        /// <summary>
        /// Decodes binary-coded decimal digits into "hh:mm:ss:ff", using ";" before the frames for
        /// drop frame. An array that is not exactly 8 bytes yields an empty string.
        /// </summary>
        private string Smpte12M_TimeCode( byte[] info ) {
            string timecode = "";
            if( 8 == info.Length ) {
                // Each value is its low nibble plus ten times a masked tens field: 2 bits for
                // frames and hours, 3 bits for seconds and minutes. For example, a first byte of
                // 0x65 gives frames 5 + 2*10 = 25, and its 0x40 bit selects drop frame.
                int frames          = ( info[0]&0x0f ) + ( ( ( info[ 0 ]&0x30 ) >> 4 ) * 10 );
                bool dropframe      = 0 < ( info[ 0 ] & 0x40 );
                int seconds         = ( info[1]&0x0f ) + ( ( ( info[ 1 ]&0x70 ) >> 4 ) * 10 );
                int minutes         = ( info[2]&0x0f ) + ( ( ( info[ 2 ]&0x70 ) >> 4 ) * 10 );
                int hours           = ( info[3]&0x0f ) + ( ( ( info[ 3 ]&0x30 ) >> 4 ) * 10 );
                timecode            = hours.ToString( "00" ) + ":" + minutes.ToString( "00" ) + ":" + seconds.ToString( "00" ) + ( dropframe ? ";" : ":" ) + frames.ToString( "00" );
            }
            return timecode;
        }
        /// <summary>
        /// Starts from the timecode decoded out of the first four bytes and appends a date and
        /// zone, unless the last byte is 0x80.
        /// </summary>
        private string Smpte309M_DateTimeCode( byte[] info ) {
            string datetime = Smpte12M_TimeCode( info );
            if( 0x80 != info[7] ) {
                // Day, month and year are each two BCD digits. A day byte of 0x15 gives 1*10 + 5 =
                // 15.
                int day = ( info[ 4 ] & 0x0f ) + ( ( ( info[ 4 ]&0xf0 ) >> 4 ) * 10 );
                int month = ( info[ 5 ] & 0x0f ) + ( ( ( info[ 5 ]&0xf0 ) >> 4 ) * 10 );
                int year = ( info[ 6 ] & 0x0f ) + ( ( ( info[ 6 ]&0xf0 ) >> 4 ) * 10 );
                // The low 6 bits select an entry of TimeZones, so the index is always between 0
                // and 63.
                int timezone = info[ 7 ] & 0x3f;
                // The month and year are printed without padding, while the day is padded to two
                // digits.
                datetime = datetime + " " + month + "/" + day.ToString( "00" ) + "/" + year + " (" + TimeZones[ timezone ] + ")";
            }
            return datetime;
        }

        #endregion

        #region Properties

        public byte Bitmap { get; private set; }
        public bool PictureItemPresent { get; private set; }
        public bool SoundItemPresent { get; private set; }
        public bool DataItemPresent { get; private set; }
        public bool ControlElementPresent { get; private set; }
        public byte ContentPackageRate { get; private set; }
        public byte ContentPackageType { get; private set; }
        public UInt16 ChannelHandle { get; private set; }
        public UInt16 ContinuityHandle { get; private set; }
        public SingleKey SMPTEUniversalLabel { get; private set; }
        public string CreationDateTimeStamp { get; private set; }
        public string UserDateTimeStamp { get; private set; }

        /// <summary>
        /// Zone names indexed by the 6-bit zone code. Empty strings mark codes that have no name
        /// here.
        /// </summary>
        static string[] TimeZones = {
            "Greenwich",
            "Azores",
            "Mid-Atlantic",
            "Buenos Aires / Halifax DST",
            "Halifax / New York DST",
            "New York / Chicago DST",
            "Chicago Denver",
            "Denver / Los Angeles DST",
            "Los Angeles",
            "Alaska",
            "Hawaii",
            "Midway Island",
            "Kwaialein",
            "New Zealand DST",
            "New Zealand",
            "Solomon Islands",
            "Guam",
            "Tokyo",
            "Beijing",
            "Bangkok",
            "Dhaka",
            "Islamabad",
            "Abu Dhabi",
            "Moscow",
            "Eastern Europe",
            "Central Europe",
            "Reserved 26",
            "Reserved 27",
            "Time precision class 3",
            "Time precision class 2",
            "Time precision class 1",
            "Time precision class 0",
            "",
            "",
            "Newfoundland DST",
            "Newfoundland",
            "", "", "", "", "",
            "Marquesa Islands",
            "", "",
            "Norfolk Island",
            "Lord Howe Island",
            "Darwin",
            "", "",
            "Rangoon",
            "Bombay",
            "Kabul",
            "Tehran",
            "", "", "",
            "Chatham Island",
            "Reserved 0x33",
            "Reserved 0x34",
            "Reserved 0x35",
            "Reserved 0x36",
            "Reserved 0x37",
            "User defined time offset",
            "Undefined",
        };

        #endregion
    }

    #endregion

    #region System Item Set

    /// <summary>
    /// Represents a system item set whose element kind and block count come from the pack key, and
    /// whose body is walked item by item without keeping the item data.
    /// </summary>
    public class SystemItemSet : Pack {
        #region Public
        /// <summary>
        /// Unknown is left in place whenever the key bytes match none of the recognised patterns.
        /// </summary>
        public enum MetadataElementIDEnum {
            Unknown = 0,
            Package,
            Picture,
            Sound,
            Data,
            Control,
        }
        public static SystemItemSet Parse( byte[] key, BinaryReader reader, long length ) {
            SystemItemSet pack = new SystemItemSet( key, reader.BaseStream.Position, length );
            if( false == pack.Create( reader ) ) {
                pack = null;
            }
            return pack;
        }

        public override string ToString( ) {
            return "System Item Set (" + MetadataElementID + ")";
        }
        public override string PackString( ) {
            return "SystemItemSet";
        }
        #endregion

        #region Implementation
        /// <summary>
        /// Classifies the set from key bytes 5 and 14. For example, key[5]=0x43 with key[14]=0x03
        /// gives Picture, and key[5]=0x63 with key[14]=0x06 gives Control. The key must hold at
        /// least 16 bytes, because byte 15 becomes MetaDataBlockCount.
        /// </summary>
        protected SystemItemSet(byte[] key, long position, long length) : base( key, position, length ) {
            this.MetadataElementID = MetadataElementIDEnum.Unknown;
            if( 0x43 == key[5] ) {
                switch( key[14] ) {
                    case 0x02:
                        this.MetadataElementID = MetadataElementIDEnum.Package;
                        break;
                    case 0x03:
                        this.MetadataElementID = MetadataElementIDEnum.Picture;
                        break;
                    case 0x04:
                        this.MetadataElementID = MetadataElementIDEnum.Sound;
                        break;
                    case 0x05:
                        this.MetadataElementID = MetadataElementIDEnum.Data;
                        break;
                }
            }
            if( 0x63 == key[5] && 0x06 == key[14] ) {
                this.MetadataElementID = MetadataElementIDEnum.Control;
            }

            this.MetaDataBlockCount = key[15];
        }

        /// <summary>
        /// Consumes the body as a sequence of tag, length and value items until the stop position
        /// is reached, then reports success.
        /// </summary>
        protected override bool Create( BinaryReader reader ) {
            UInt32 count = 0;
            // The loop also ends if an item's length carries the position past the stop position.
            while( reader.BaseStream.Position < _SYRITRA_StopPosition ) {
                count++;
                long position = reader.BaseStream.Position;
                byte metadata_item_tag = reader.ReadByte( );
                // Control sets use a 4-byte length and all other kinds use a 2-byte length. This
                // is why MetadataElementID has to be set in the constructor before Create runs.
                UInt32 length = ( MetadataElementIDEnum.Control == MetadataElementID ? Utilities.Swap32( reader.ReadUInt32( ) ) : Utilities.Swap16( reader.ReadUInt16( ) ) );
                // Every tag, including the two recognised ones, just skips its value. For example,
                // a length of 16 moves the stream forward 16 bytes to the next tag.
                switch( metadata_item_tag ) {
                    case 0x83:
                        // System Metadata
                        reader.BaseStream.Position += length;
                        continue;
                    case 0x88:
                        // MPEG Video Picture
                        reader.BaseStream.Position += length;
                        continue;
                    default:
                        reader.BaseStream.Position += length;
                        continue;
                }
            }
            return true;
        }
        #endregion

        #region Properties
        public MetadataElementIDEnum MetadataElementID { get; private set; }
        public UInt32 MetaDataBlockCount { get; private set; }
        #endregion
    }

    #endregion

    #region Key Structures

    /// <summary>
    /// A 32-byte key stored as two 16-byte halves, with the high half first.
    /// </summary>
    public class DoubleKey {
        public DoubleKey( SingleKey high, SingleKey low ) {
            this._lowkey = low;
            this._highkey = high;
        }
        /// <summary>
        /// Bytes 0 to 15 become HighKey and bytes 16 to 31 become LowKey. Any other array length
        /// throws ArgumentException.
        /// </summary>
        public DoubleKey( byte[] key ) {
            if( 32 != key.Length ) {
                throw new ArgumentException( );
            }
            byte[] half = new byte[16];
            Array.Copy( key, 0, half, 0, 16 );
            this._highkey = new SingleKey( half );
            half = new byte[16];
            Array.Copy( key, 16, half, 0, 16 );
            this._lowkey = new SingleKey( half );
        }
        public SingleKey LowKey { get { return this._lowkey; } }
        public SingleKey HighKey { get { return this._highkey; } }

        /// <summary>
        /// Two double keys are equal when both halves compare equal under SingleKey equality.
        /// </summary>
        public override bool Equals( object obj ) {
            bool equal = false;
            if( obj is DoubleKey ) {
                DoubleKey key = obj as DoubleKey;
                equal = ( LowKey == key.LowKey && HighKey == key.HighKey );
            }
            return equal;
        }

        public override string ToString( ) {
            return HighKey.ToString( ) + "." + LowKey.ToString( ).Replace( "0x", " : " );
        }
        
        private SingleKey _lowkey = SingleKey.Empty;
        private SingleKey _highkey = SingleKey.Empty;

        
        private static DoubleKey _empty;
        /// <summary>
        /// Builds the shared Empty instance from two SingleKey.Empty halves.
        /// </summary>
        static DoubleKey ( ) {
            _empty = new DoubleKey( SingleKey.Empty, SingleKey.Empty );
        }
        public static DoubleKey Empty { get { return _empty; } }
    }

    /// <summary>
    /// A 16-byte key whose text form and two 64-bit halves are computed once, when the key is
    /// built.
    /// </summary>
    public class SingleKey {        
        protected SingleKey() {}

        public static SingleKey Create( byte[] key ) {
            return new SingleKey( key );
        }

        /// <summary>
        /// Rejects any array that is not exactly 16 bytes, so CreateKey can always read two 8-byte
        /// halves.
        /// </summary>
        public SingleKey( byte[] key ) {
            if( 16 != key.Length ) {
                throw new ArgumentException();
            }
            CreateKey( key );
        }

        /// <summary>
        /// Stores the caller's array as it is, without copying it. Changing that array afterwards
        /// alters Bytes but not the cached string, High or Low.
        /// </summary>
        protected void CreateKey( byte[] key ) {
            _key = key;
            _string = "";
            for( int i = 0; i < _key.Length; ++i ) {
                // Each byte becomes two lowercase hex digits, with dots between bytes, so bytes
                // 0x0a and 0x01 give "0a.01".
                _string = _string + _key[ i ].ToString( "x" ).PadLeft( 2, '0' ) + ( i < _key.Length-1 ? "." : "" );
            }
            // High comes from bytes 0 to 7 and Low from bytes 8 to 15, each passed through
            // Utilities.Swap64.
            _high = Utilities.Swap64(BitConverter.ToUInt64( _key, 0 ));
            _low = Utilities.Swap64(BitConverter.ToUInt64( _key, 8 ));
        }

        public byte[] Bytes { get { return _key; } }

        public byte this[ uint index ] {
            get { return _key[ index ]; }
        }

        public int Length { get { return _key.Length; } }

        public UInt64 Low { get { return _low; } }
        public UInt64 High { get { return _high; } }

        /// <summary>
        /// Both operators call Equals on the left operand, so they compare by value and not by
        /// reference.
        /// </summary>
        public static Boolean operator==( SingleKey left, SingleKey right ) {
            return left.Equals( right );
        }
        public static Boolean operator!=( SingleKey left, SingleKey right ) {
            return !left.Equals( right );
        }
        public override bool Equals( object obj ) {
            bool equal = false;
            if( obj is SingleKey ) {
                SingleKey key = obj as SingleKey;
                equal = ( Low == key.Low && High == key.High );
            }
            return equal;
        }
        /// <summary>
        /// The hash is taken from the cached hex string, so keys built from identical bytes always
        /// hash alike.
        /// </summary>
        public override Int32 GetHashCode() {
            return _string.GetHashCode();
        }

        public override string ToString() {
            return _string;
        }

        protected byte[] _key;
        protected string _string;

        private UInt64 _low;
        private UInt64 _high;

        private static readonly SingleKey _empty;

        /// <summary>
        /// Creates the shared Empty key and the comparer once for the whole type.
        /// </summary>
        static SingleKey() {
            byte[] emptyKey = new byte[ 16 ];
            _empty = new SingleKey( emptyKey );
            Comparer = new SingleKeyComparer( );
        }
        public static SingleKey Empty { get { return _empty; } }

        public static IComparer<SingleKey> Comparer { get; private set; }
        /// <summary>
        /// Orders keys by High, then by Low, as unsigned numbers. It returns 1 when the first
        /// argument is larger, -1 when it is smaller, and 0 when both halves match.
        /// </summary>
        private class SingleKeyComparer : IComparer<SingleKey> {
            public Int32 Compare( SingleKey right, SingleKey left ) {
                if( right.High > left.High ) return 1;
                if( right.High < left.High ) return -1;
                if( right.Low > left.Low ) return 1;
                if( right.Low < left.Low ) return -1;
                return 0;
            }
        }
    }

    #endregion
}
