/*
 * Reads one play-information record into private fields that read-only properties expose. Parse
 * builds the object at the current stream position and runs the inherited tag loop, and
 * CreateStructure resolves each local tag to a full key through the primer in Pack.CurrentPrimer
 * and picks the field by that key's Low value. Single-byte items are read as they stand,
 * multi-byte numbers are stored big-endian and swapped, and text items are big-endian UTF-16.
 * Fields that never appear keep 0 or an empty string, and unknown keys are kept by the base class
 * as raw bytes.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace SYRITRA.MXF
{
    /// <summary>
    /// Play information
    /// </summary>
    public class PlayInfo : UnknownStructuralMetaData
    {
        /// <summary>
        /// One-byte items, read directly without a byte swap; _yard_line is signed so it can hold
        /// negative values.
        /// </summary>
        private byte _down;
        private byte _yards_to_go;
        private sbyte _yard_line;
        private byte _quarter;

        #region Public Static Members

        /// <summary>
        /// Create from file stream
        /// </summary>
        /// <param name="key">data key</param>
        /// <param name="reader">incoming stream</param>
        /// <param name="length">length of data</param>
        /// <returns></returns>
        public new static PlayInfo Parse(byte[] key,
            BinaryReader reader,
            long length)
        {
            // The reader must sit at the first tag of the body; the stop position is that position
            // plus length.
            PlayInfo pack = new PlayInfo(key, reader.BaseStream.Position, length);
            if (false == pack.Create(reader))
                pack = null;
            return pack;
        }

        #endregion // Public Static Members

        #region Public Members

        /// <summary>
        /// Create PlayInfo
        /// </summary>
        /// <param name="key">key of the data</param>
        /// <param name="position">position in the stream</param>
        /// <param name="length">length of pack on the stream</param>
        public PlayInfo(byte[] key,
            long position,
            long length)
            : base(key, position, length)
        {
        }

        /// <summary>
        /// Create the strucure based on the tag/len combination
        /// </summary>
        /// <param name="reader">incoming stream</param>
        /// <param name="tag">the tag parsed from stream</param>
        /// <param name="len">the length parsed from the stream</param>
        /// <returns></returns>
        protected override bool CreateStructure(BinaryReader reader, ushort tag, ushort len)
        {
            // Handled cases return true and the caller does not skip len afterwards, so each case
            // must consume exactly its item's bytes; the one-byte cases read one byte whatever len
            // says.
            bool created = true;
            Primer primer = Pack.CurrentPrimer as Primer;
            SingleKey item_key = SingleKey.Empty;
            // First primer entry with a matching tag gives the full key; with none, item_key stays
            // SingleKey.Empty.
            foreach (KeyValuePair<ushort, SingleKey> pair in primer.LocalTagEntryBranch)
            {
                if (pair.Key == tag)
                {
                    item_key = pair.Value;
                    break;
                }
            }
            // Items are chosen by the resolved key's Low value, so the local tag number assigned
            // by the primer does not matter.
            switch (item_key.Low)
            {
                case (ulong)0x0E13010103110100:
                    _down = reader.ReadByte();
                    break;
                case (ulong)0x0E13010103110200:
                    _yards_to_go = reader.ReadByte();
                    break;
                case (ulong)0x0E13010103110300:
                    // ReadSByte keeps the sign: byte FF becomes -1.
                    _yard_line = reader.ReadSByte();
                    break;
                case (ulong)0x0E13010103110400:
                    _quarter = reader.ReadByte();
                    break;
                case (ulong)0x0E13010103110500:
                    // 32-bit big-endian value; bytes 00 00 00 03 give 3 after the swap.
                    _play_series = Utilities.Swap32(reader.ReadUInt32());
                    break;
                case (ulong)0x0E13010103110600:
                    _series_play_number = Utilities.Swap32(reader.ReadUInt32());
                    break;
                case (ulong)0x0E13010103110700:
                    // Big-endian UTF-16 over len bytes, NULs turned into spaces and the result
                    // trimmed.
                    _series_end = GetString(reader, len);
                    break;
                case (ulong)0x0E13010103110800:
                    // Swapping and casting to short keeps the sign: bytes FF FE are read as
                    // 0xFEFF, swap to 0xFFFE and become -2, which is then widened to int.
                    _yards_gained = (short)Utilities.Swap16(reader.ReadUInt16());
                    break;
                case (ulong)0x0E13010103110900:
                    _play_kind = GetString(reader, len);
                    break;
                case (ulong)0x0E13010103110A00:
                    _ball_carrier_jersey = GetString(reader, len);
                    break;
                case (ulong)0x0E13010103110B00:
                    _pass_result = GetString(reader, len);
                    break;
                case (ulong)0x0E13010103110C00:
                    _penalty_jersey = GetString(reader, len);
                    break;
                case (ulong)0x0E13010103110D00:
                    // Same signed 16-bit decoding as yards gained, stored in a short field.
                    _penalty_yards = (short)Utilities.Swap16(reader.ReadUInt16());
                    break;
                case (ulong)0x0E13010103110E00:
                    _penalty_kind = GetString(reader, len);
                    break;
                case (ulong)0x0E13010103110F00:
                    _tackler_jersey = GetString(reader, len);
                    break;
                default:
                    // Keys not listed above are stored by the base class as raw bytes in
                    // KeyValuePairs.
                    created = base.CreateStructure(reader, tag, len);
                    break;
            }
            return created;
        }

        public byte Down
        {
            get { return _down; }
        }
        public byte YardsToGo
        {
            get { return _yards_to_go; }
        }
        public sbyte YardLine
        {
            get { return _yard_line; }
        }
        public byte Quarter
        {
            get { return _quarter; }
        }
        public uint PlaySeries
        {
            get { return _play_series; }
        }
        public uint SeriesPlayNumber
        {
            get { return _series_play_number; }
        }
        public string SeriesEnd
        {
            get { return _series_end; }
        }
        /// <summary>
        /// Returns the int field, so values from the signed 16-bit item arrive sign-extended.
        /// </summary>
        public int YardsGained
        {
            get { return _yards_gained; }
        }
        public string PlayKind
        {
            get { return _play_kind; }
        }
        public string BallCarrierJersey
        {
            get { return _ball_carrier_jersey; }
        }
        public string PassResult
        {
            get { return _pass_result; }
        }
        public string PenaltyKind
        {
            get { return _penalty_kind; }
        }
        public short PenaltyYards
        {
            get { return _penalty_yards; }
        }
        public string PenaltyJersey
        {
            get { return _penalty_jersey; }
        }
        public string TacklerJersey
        {
            get { return _tackler_jersey; }
        }
        public override string ToString()
        {
            return "*SYRITRA* [Sports Video Interop] Play Info";
        }

        /// <summary>
        /// String description of the meta data
        /// </summary>
        /// <returns></returns>
        public override string PackString()
        {
            return "PlayInfo";
        }

        #endregion // Public Members

        #region Private Members

        private uint _play_series;

        private uint _series_play_number;

        /// <summary>
        /// String fields start empty so their properties return "" when the item is missing.
        /// </summary>
        private string _series_end = "";

        private int _yards_gained;

        private string _play_kind = "";

        private string _ball_carrier_jersey = "";

        private string _pass_result = "";

        private string _penalty_kind = "";

        private short _penalty_yards;

        private string _penalty_jersey = "";

        private string _tackler_jersey = "";
        #endregion // Private Members
    }
}
