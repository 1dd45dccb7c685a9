/*
 * Reads one play-framework record, holding keys to a play and a type, a list of linked keys, a
 * possession team, a game string and a sequence number. Parse builds the object at the current
 * stream position and runs the inherited tag loop; CreateStructure maps each local tag to a full
 * key through the primer in Pack.CurrentPrimer and picks the field by that key's Low value. The
 * play key is listed as a weak reference and the linked keys as strong references, which is how
 * other code can find what this pack points to.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace SYRITRA.MXF
{
    /// <summary>
    /// Sports analytical framework
    /// </summary>
    public class PlayFramework : UnknownStructuralMetaData
    {
        #region Public Static Members

        /// <summary>
        /// Create from file stream
        /// </summary>
        /// <param name="key">data key</param>
        /// <param name="reader">incoming stream</param>
        /// <param name="length">length of data</param>
        /// <returns></returns>
        public new static PlayFramework Parse(byte[] key,
            BinaryReader reader,
            long length)
        {
            // The reader must be positioned at the first tag of the body; that position plus
            // length bounds the tag loop.
            PlayFramework pack = new PlayFramework(key, reader.BaseStream.Position, length);
            if (false == pack.Create(reader))
                pack = null;
            return pack;
        }

        #endregion // Public Static Members

        #region Public Members

        /// <summary>
        /// Create PlayFramework
        /// </summary>
        /// <param name="key">key of the data</param>
        /// <param name="position">position in the stream</param>
        /// <param name="length">length of pack on the stream</param>
        public PlayFramework(byte[] key,
            long position,
            long length)
            : base(key, position, length)
        {
            // Defaults for absent items; StaticLinkKeys starts as an empty list so callers can
            // enumerate it without a null check.
            PlayUID = SingleKey.Empty;
            TypeUID = SingleKey.Empty;
            GameInfoUID = SingleKey.Empty;
            PossessionTeam = "";
            Game = "";
            StaticLinkKeys = new List<SingleKey>();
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
            // Handled cases return true, so the caller will not skip len afterwards; each case
            // must read exactly the item's bytes.
            bool created = true;
            Primer primer = Pack.CurrentPrimer as Primer;
            SingleKey item_key = SingleKey.Empty;
            // The first primer entry whose tag matches supplies the full key; otherwise item_key
            // stays SingleKey.Empty.
            foreach (KeyValuePair<ushort, SingleKey> pair in primer.LocalTagEntryBranch)
            {
                if (pair.Key == tag)
                {
                    item_key = pair.Value;
                    break;
                }
            }
            switch (item_key.Low)
            {
                case (ulong)0x0E13010101020000:
                    // Reads 16 bytes without consulting len and adds the key to the weak
                    // references.
                    PlayUID = new SingleKey(reader.ReadBytes(16));
                    _SYRITRA_WeakReferences.Add(PlayUID);
                    break;
                case (ulong)0x0E13010102020000:
                    TypeUID = new SingleKey(reader.ReadBytes(16));
                    break;
                case (ulong)0x0E13010102030000:
                    // GetBatch16 skips an 8-byte header and then reads 16-byte keys, only when the
                    // remaining length is a multiple of 16 and fits before the pack's stop
                    // position; len 40 gives 2 keys.
                    StaticLinkKeys = GetBatch16(reader, len);
                    // AddRange appends, so if the item appears twice the strong references gather
                    // both batches while StaticLinkKeys keeps only the last.
                    _SYRITRA_StrongReferences.AddRange(StaticLinkKeys);
                    break;
                case (ulong)0x0E13010103060000:
                    PossessionTeam = GetString(reader, len);
                    break;
                case (ulong)0x0E13010103070000:
                    // Big-endian 32-bit value, swapped into host order.
                    PlaySequenceNumber = Utilities.Swap32(reader.ReadUInt32());
                    break;
                case (ulong)0x0E13010103050000:
                    Game = GetString(reader, len);
                    break;
                default:
                    // Any other key is kept as raw bytes by the base class.
                    created = base.CreateStructure(reader, tag, len);
                    break;
            }
            return created;
        }

        public SingleKey PlayUID
        {
            get;
            private set;
        }
        public SingleKey GameInfoUID
        {
            get;
            private set;
        }
        public string Game
        {
            get;
            private set;
        }
        public SingleKey TypeUID
        {
            get;
            private set;
        }
        public string PossessionTeam
        {
            get;
            private set;
        }
        public uint PlaySequenceNumber
        {
            get;
            private set;
        }
        public List<SingleKey> StaticLinkKeys
        {
            get;
            private set;
        }
        public override string ToString()
        {
            return "*SYRITRA* Play Framework (DM Framework)";
        }

        /// <summary>
        /// String description of the meta data
        /// </summary>
        /// <returns></returns>
        public override string PackString()
        {
            return "PlayFramework";
        }
        #endregion // Public Members
    }
}
