/*
 * Reads one game-information record from the stream into string, key and count properties. Parse
 * notes the current stream position, builds the object with every string empty and both keys
 * Empty, and runs the inherited Create loop, which passes each tag and length it does not handle
 * itself to CreateStructure here. CreateStructure turns the two-byte local tag into a full key
 * through the primer in Pack.CurrentPrimer, so that primer must be set before parsing. It then
 * reads the value chosen by that key's Low value, and hands any other key to the base class, which
 * stores the raw bytes.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace SYRITRA.MXF
{
    /// <summary>
    /// Game information
    /// </summary>
    public class GameInfo : UnknownStructuralMetaData
    {
        #region Public Static Members

        /// <summary>
        /// Create from file stream
        /// </summary>
        /// <param name="key">data key</param>
        /// <param name="reader">incoming stream</param>
        /// <param name="length">length of data</param>
        /// <returns></returns>
        public new static GameInfo Parse(byte[] key,
            BinaryReader reader,
            long length)
        {
            // The current stream position becomes the pack's start, so the reader must sit at the
            // first tag of the body; the parse loop stops at that position plus length.
            GameInfo pack = new GameInfo(key, reader.BaseStream.Position, length);
            if (false == pack.Create(reader))
                pack = null;
            return pack;
        }

        #endregion // Public Static Members

        #region Public Members

        /// <summary>
        /// Create GameInfo
        /// </summary>
        /// <param name="key">key of the data</param>
        /// <param name="position">position in the stream</param>
        /// <param name="length">length of pack on the stream</param>
        public GameInfo(byte[] key,
            long position,
            long length)
            : base(key, position, length)
        {
            // Defaults for items absent from the record, so string properties are never null;
            // NumberPlays and GameUniqueID keep 0.
            PlayTypeUID = SingleKey.Empty;
            GameInfoUID = SingleKey.Empty;
            Location = "";
            OriginatingTeamID = "";
            HomeTeamID = "";
            VisitingTeamID = "";
            Game = "";
            Sport = "";
            Date = "";
            Time = "";
            ExternalStatsReference = "";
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
            // Every case here returns true, so the caller does not skip len bytes afterwards; each
            // case must consume exactly the item's bytes, or the next tag is read from the wrong
            // offset.
            bool created = true;
            Primer primer = Pack.CurrentPrimer as Primer;
            SingleKey item_key = SingleKey.Empty;
            // Linear search of the primer's tag-to-key table, where the first matching tag wins;
            // with no match item_key stays SingleKey.Empty.
            foreach (KeyValuePair<ushort, SingleKey> pair in primer.LocalTagEntryBranch)
            {
                if (pair.Key == tag)
                {
                    item_key = pair.Value;
                    break;
                }
            }
            // Items are recognised by the resolved key's Low value, not by the local tag, so any
            // tag the primer assigns to a key maps to the same field.
            switch (item_key.Low)
            {
                case (ulong)0x0E13010101010000:
                    // Exactly 16 bytes are read whatever len says; the key is also recorded as a
                    // weak reference of this pack.
                    PlayTypeUID = new SingleKey(reader.ReadBytes(16));
                    _SYRITRA_WeakReferences.Add(PlayTypeUID);
                    break;
                case (ulong)0x0E13010102040000:
                    // Decodes len bytes as big-endian UTF-16 with NULs turned into spaces and the
                    // result trimmed.
                    Game = GetString(reader, len);
                    break;
                case (ulong)0x0E130101030E0000:
                    Location = GetString(reader, len);
                    break;
                case (ulong)0x0E130101030A0000:
                    OriginatingTeamID = GetString(reader, len);
                    break;
                case (ulong)0x0E130101030B0000:
                    HomeTeamID = GetString(reader, len);
                    break;
                case (ulong)0x0E130101030C0000:
                    VisitingTeamID = GetString(reader, len);
                    break;
                // This key also fills Game; if both items occur, the one read later replaces the
                // earlier value.
                case (ulong)0x0E13010103080000:
                    Game = GetString(reader, len);
                    break;
                case (ulong)0x0E130101030D0000:
                    Sport = GetString(reader, len);
                    break;
                case (ulong)0x0E13010103090000:
                    // Byte-swapped 16-bit year, then month and day bytes each padded to two
                    // digits, joined by hyphens; a day byte of 7 becomes "07".
                    Date =
                        Utilities.Swap16(reader.ReadUInt16())
                        + "-" + reader.ReadByte().ToString().PadLeft(2, '0')
                        + "-" + reader.ReadByte().ToString().PadLeft(2, '0');
                    // Four further bytes are read and dropped, so this item always consumes 8
                    // bytes regardless of len.
                    reader.ReadUInt32();
                    break;
                case (ulong)0x0E130101030F0000:
                    // Big-endian count: bytes 00 00 00 05 read as 0x05000000 and swap back to 5.
                    NumberPlays = Utilities.Swap32(reader.ReadUInt32());
                    break;
                case (ulong)0x0E13010103100000:
                    Time = GetString(reader, len);
                    break;
                default:
                    // Unrecognised keys go to UnknownStructuralMetaData, which keeps their raw
                    // bytes in KeyValuePairs.
                    created = base.CreateStructure(reader, tag, len);
                    break;
            }
            return created;
        }

        public SingleKey PlayTypeUID
        {
            get;
            private set;
        }
        public SingleKey GameInfoUID
        {
            get;
            private set;
        }
        public string Location
        {
            get;
            private set;
        }
        public string OriginatingTeamID
        {
            get;
            private set;
        }
        public string HomeTeamID
        {
            get;
            private set;
        }
        public string VisitingTeamID
        {
            get;
            private set;
        }
        public string Game
        {
            get;
            private set;
        }
        public string Sport
        {
            get;
            private set;
        }
        public string Date
        {
            get;
            private set;
        }
        public string Time
        {
            get;
            private set;
        }
        public uint GameUniqueID
        {
            get;
            private set;
        }
        public uint NumberPlays
        {
            get;
            private set;
        }
        public string ExternalStatsReference
        {
            get;
            private set;
        }
        public override string ToString()
        {
            return "*SYRITRA* [Sports Video Interop] Game Info";
        }

        /// <summary>
        /// String description of the meta data
        /// </summary>
        /// <returns></returns>
        public override string PackString()
        {
            return "GameInfo";
        }

        #endregion // Public Members
    }
}
