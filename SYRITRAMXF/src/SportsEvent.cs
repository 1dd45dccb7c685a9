using System;
using System.Collections.Generic;
using System.IO;

namespace SYRITRA.MXF
{
    /// <summary>
    /// Sports event
    /// </summary>
    public class SportsEvent : UnknownStructuralMetaData
    {
        #region Public Static Members

        /// <summary>
        /// Create from file stream
        /// </summary>
        /// <param name="key">data key</param>
        /// <param name="reader">incoming stream</param>
        /// <param name="length">length of data</param>
        /// <returns></returns>
        public new static SportsEvent Parse(byte[] key,
            BinaryReader reader,
            long length)
        {
            // The reader position at the time of the call becomes the pack's start, so it must
            // point just after the key and length.
            SportsEvent pack = new SportsEvent(key, reader.BaseStream.Position, length);
            if (false == pack.Create(reader))
                pack = null;
            return pack;
        }

        #endregion // Public Static Members

        #region Public Members

        /// <summary>
        /// Create SportsEvent
        /// </summary>
        /// <param name="key">key of the data</param>
        /// <param name="position">position in the stream</param>
        /// <param name="length">length of pack on the stream</param>
        public SportsEvent(byte[] key,
            long position,
            long length)
            : base(key, position, length)
        {
            PlayUID = SingleKey.Empty;
            View = "";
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
            bool created = true;
            // This assumes CurrentPrimer holds a Primer. If it does not, the cast yields null and
            // the loop below throws.
            Primer primer = Pack.CurrentPrimer as Primer;
            SingleKey item_key = SingleKey.Empty;
            // A local tag means nothing on its own; the primer maps it to a full label. An
            // unmapped tag leaves Empty, whose Low falls to the default case.
            foreach (KeyValuePair<ushort, SingleKey> pair in primer.LocalTagEntryBranch)
            {
                if (pair.Key == tag)
                {
                    item_key = pair.Value;
                    break;
                }
            }
            // Items are matched on the low eight bytes of the mapped label only, so the high eight
            // bytes are never compared.
            switch (item_key.Low)
            {
                case (ulong)0x0E13010102010000:
                    // This reads a fixed 16 bytes without checking len.
                    PlayUID = new SingleKey(reader.ReadBytes(16));
                    _SYRITRA_WeakReferences.Add(PlayUID);
                    break;
                case (ulong)0x0E13010103040000:
                    View = GetString(reader, len);
                    break;
                default:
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
        public string View
        {
            get;
            private set;
        }
        public override string ToString()
        {
            return "*SYRITRA* Sports Event (DM Framework)";
        }

        /// <summary>
        /// String description of the meta data
        /// </summary>
        /// <returns></returns>
        public override string PackString()
        {
            return "SportsEvent";
        }

        #endregion // Public Members
    }
}
