using System;
using System.IO;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

namespace SYRITRA.MXF
{
    /// <summary>
    /// A pack is the basic element of the SMPTE Metadata Container. A
    /// pack consists of an Atom, a Length, and a series of tag key value
    /// pairs conforming to the Structural Meta Data format.
    /// </summary>
    public abstract class Pack
    {
        #region Abstract Members

        /// <summary>
        /// Create packet from stream
        /// </summary>
        /// <param name="reader">packet stream</param>
        /// <returns></returns>
        protected abstract bool Create(BinaryReader reader);

        /// <summary>
        /// Generate a string description of the pack
        /// </summary>
        /// <returns></returns>
        public abstract string PackString();

        #endregion // Abstract Members

        #region Static Members

        /// <summary>
        /// Parse a collection of bytes and attempt to create a pack
        /// </summary>
        /// <param name="key">incoming key</param>
        /// <param name="reader">incoming stream</param>
        /// <param name="length">length of the pack on the stream</param>
        /// <returns></returns>
        public static Pack Parse(byte[] key,
            BinaryReader reader,
            long length)
        {
            // The base class never builds a pack itself; derived classes hide this method with
            // their own Parse, and a call that resolves here always yields null.
            return null;
        }

        #endregion // Static Members

        /// <summary>
        /// Create a pack base
        /// </summary>
        /// <param name="key">key of the pack</param>
        /// <param name="position">position in stream</param>
        /// <param name="length">length of the pack</param>
        protected Pack(byte[] key, long position, long length)
        {
            // The key bytes are wrapped in a SingleKey, which is what every label lookup and
            // reference comparison in this library uses.
            _key = new SingleKey(key);
            _position = position;
            _length = length;
        }

        #region Public Properties

        /// <summary>
        /// Access to the key of the pack
        /// </summary>
        public SingleKey _SYRITRA_Key
        {
            get { return _key; }
        }

        /// <summary>
        /// Position of "atom" in stream
        /// </summary>
        public long _SYRITRA_Position
        {
            get { return _position; }
        }

        /// <summary>
        /// Length of the entire packet, including the length of the "atom" and the length
        /// value
        /// </summary>
        public long _SYRITRA_PacketLength
        {
            get { return _length; }
        }

        /// <summary>
        /// Stop position of the packet in the stream
        /// </summary>
        public long _SYRITRA_StopPosition
        {
            // This is the exclusive end of the pack. Every reading loop and bounds check in
            // derived classes stops at this position, so a wrong length here makes parsing overrun
            // into the next pack or stop early.
            get { return _position + _length; }
        }

        /// <summary>
        /// Strongly referenced children of the pack
        /// </summary>
        public List<Pack> _SYRITRA_Children {
            get { return _children; }
        }

        /// <summary>
        /// Parent of this pack (owner)
        /// </summary>
        public Pack _SYRITRA_Parent
        {
            get { return _parent; }
            set { _parent = value; }
        }

        #endregion // Public Properties

        #region Protected Members

        /// <summary>
        /// Read a timestamp from the stream
        /// </summary>
        /// <param name="reader">input stream</param>
        /// <param name="len">length of the item as stored</param>
        /// <returns></returns>
        protected DateTime GetTimestamp(BinaryReader reader, long len)
        {
            try
            {
                // The stored layout is a big-endian 16-bit year followed by six single bytes:
                // month, day, hour, minute, second, and a last byte passed as milliseconds. The
                // len argument is not used, so exactly 8 bytes are consumed.
                DateTime stamp =
                    new DateTime((int)Utilities.Swap16(reader.ReadUInt16()),
                        reader.ReadByte(), reader.ReadByte(), reader.ReadByte(),
                        reader.ReadByte(), reader.ReadByte(), reader.ReadByte());
                return stamp;
            }
            catch (Exception)
            {
                // An out-of-range component, such as month 0, makes the DateTime constructor
                // throw. Those bytes are already consumed, and MinValue signals that the stamp was
                // invalid.
                return DateTime.MinValue;
            }
        }

        /// <summary>
        /// Read 128-bit values from the stream
        /// </summary>
        /// <param name="reader">input stream</param>
        /// <param name="len">length of input</param>
        /// <returns></returns>
        protected List<SingleKey> GetBatch16(BinaryReader reader, long len)
        {
            List<SingleKey> keys = new List<SingleKey>();
            // A batch begins with an 8-byte header that is skipped here, not read; if len is under
            // 8, nothing is consumed and the caller's own skip logic takes over.
            if (len >= 8)
            {
                reader.BaseStream.Position += 8;
                len -= 8;
                long start = reader.BaseStream.Position;
                // Items are read only when the whole batch fits inside this pack and its length is
                // an exact multiple of 16. Otherwise, the reader is left just after the header and
                // an empty list is returned.
                if (reader.BaseStream.Position + len <= _SYRITRA_StopPosition && 
                    0 == len % 16)
                    while (reader.BaseStream.Position + 16 <= (start + len))
                        keys.Add(new SingleKey(reader.ReadBytes(16)));
            }
            return keys;
        }

        /// <summary>
        /// Read 32-bit values from the stream
        /// </summary>
        /// <param name="reader">input stream</param>
        /// <param name="len">length of input</param>
        /// <returns></returns>
        protected List<uint> GetBatch4(BinaryReader reader, long len)
        {
            List<uint> keys = new List<uint>();
            if (len >= 8)
            {
                // GetBatch16 follows the same rules here: the 8-byte header is skipped and the
                // list stays empty unless the remainder fits in the pack and divides evenly by 4.
                reader.BaseStream.Position += 8;
                len -= 8;
                long start = reader.BaseStream.Position;
                if (reader.BaseStream.Position + len <= _SYRITRA_StopPosition && 
                    0 == len % 4)
                    while (reader.BaseStream.Position + 4 <= (start + len))
                        keys.Add(Utilities.Swap32(reader.ReadUInt32()));
            }
            return keys;
        }

        /// <summary>
        /// Read UTF-16 string into .NET string
        /// </summary>
        /// <param name="reader">stream with data</param>
        /// <param name="len">length of the data</param>
        /// <returns></returns>
        protected string GetString(BinaryReader reader, ushort len)
        {
            string utf16_string = "";
            // The len argument counts stored bytes. ReadBytes returns up to len bytes, fewer at
            // the end of the stream.
            byte[] utf16_bytes = reader.ReadBytes(len);
            // The bytes are decoded as big-endian UTF-16, and a trailing odd byte is ignored.
            // For example, 00 41 00 42 gives "AB".
            utf16_string = System.Text.Encoding.BigEndianUnicode.GetString(
                utf16_bytes, 0, utf16_bytes.Length & ~1);
            // NUL padding becomes spaces and is then trimmed, so a fully padded field yields an
            // empty string.
            return utf16_string.Replace('\0', ' ').Trim();
        }

        #endregion // Protected Members

        #region Internal Members

        /// <summary>
        /// Current Primer for the reading process
        /// </summary>
        internal static Pack CurrentPrimer
        {
            // This is static state shared by every reader in the process; tag-mapped packs such as
            // SportsEvent read through it and assume a Primer has been set first.
            get { return _primer; }
            set { _primer = value; }
        }

        #endregion // Internal Members

        #region Private Members

        /// <summary>
        /// position of the pack in the stream
        /// </summary>
        private long _position;

        /// <summary>
        /// key of the pack
        /// </summary>
        private SingleKey _key;

        /// <summary>
        /// length of the pack on the stream
        /// </summary>
        private long _length;

        /// <summary>
        /// Collection of child packs
        /// </summary>
        private List<Pack> _children = new List<Pack>();

        /// <summary>
        /// Parent of this pack
        /// </summary>
        private Pack _parent;

        /// <summary>
        /// Primer processed
        /// </summary>
        private static Pack _primer;

        #endregion
    }
}
