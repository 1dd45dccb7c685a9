using System;
using System.Collections.Generic;
using System.IO;

namespace SYRITRA.MXF
{
    /// <summary>
    /// Keeps every local item as a raw tag and bytes pair, in stream order, so that unrecognised
    /// packs can be inspected and classified by tag.
    /// </summary>
    public class UnknownStructuralMetaData : StructuralMetaDataPack
    {
        #region Members

        /// <summary>
        /// Key value pairs found for this meta data
        /// </summary>
        private List<KeyValuePair<ushort, ByteInfo>> _key_value_pairs =
            new List<KeyValuePair<ushort, ByteInfo>>();

        #endregion

        #region Public Static Members

        /// <summary>
        /// Create from file stream
        /// </summary>
        /// <param name="key">data key</param>
        /// <param name="reader">incoming stream</param>
        /// <param name="length">length of data</param>
        /// <returns></returns>
        public new static UnknownStructuralMetaData Parse(byte[] key,
            BinaryReader reader,
            long length)
        {
            UnknownStructuralMetaData pack = new UnknownStructuralMetaData(key, reader.BaseStream.Position, length);
            if (false == pack.Create(reader))
                pack = null;
            return pack;
        }

        #endregion // Public Static Members

        #region Public Members

        /// <summary>
        /// Create Unknown Stuctural Meta Data
        /// </summary>
        /// <param name="key">key of the data</param>
        /// <param name="position">position in the stream</param>
        /// <param name="length">length of pack on the stream</param>
        public UnknownStructuralMetaData(byte[] key,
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
            // A value whose length would run past the pack end is not stored. Because true is
            // still returned, the outer loop reads its next tag from where the value would have
            // begun.
            if ((reader.BaseStream.Position + len) <= _SYRITRA_StopPosition)
                _key_value_pairs.Add(new KeyValuePair<ushort, ByteInfo>(
                    tag, new ByteInfo(reader.ReadBytes(len))));
            return true;
        }

        /// <summary>
        /// Access to all the key value pairs found for this meta data
        /// </summary>
        public List<KeyValuePair<ushort, ByteInfo>> KeyValuePairs
        {
            get { return _key_value_pairs; }
        }

        /// <summary>
        /// String description of the meta data
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            return "Unknown Structural Meta Data";
        }

        /// <summary>
        /// String description of the meta data
        /// </summary>
        /// <returns></returns>
        public override string PackString()
        {
            return "UnknownStructuralMetaData";
        }
        #endregion // Public Members
    }
}
