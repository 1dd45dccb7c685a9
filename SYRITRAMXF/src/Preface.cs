using System;
using System.Collections.Generic;
using System.IO;

namespace SYRITRA.MXF
{
    /// <summary>
    /// The Preface pack
    /// </summary>
    public class Preface : StructuralMetaDataPack
    {
        #region Public Static Members

        /// <summary>
        /// Create from file stream
        /// </summary>
        /// <param name="key">data key</param>
        /// <param name="reader">incoming stream</param>
        /// <param name="length">length of data</param>
        /// <returns></returns>
        public new static Preface Parse(byte[] key,
            BinaryReader reader,
            long length)
        {
            // The reader position at the time of the call becomes the pack's start, so it must
            // point just after the key and length.
            Preface pack = new Preface(key, reader.BaseStream.Position, length);
            if (false == pack.Create(reader))
                pack = null;
            return pack;
        }

        #endregion // Public Static Members

        #region Public Members
        /// <summary>
        /// Create Preface
        /// </summary>
        /// <param name="key">key of the data</param>
        /// <param name="position">position in the stream</param>
        /// <param name="length">length of pack on the stream</param>
        protected Preface(byte[] key, long position, long length) : base(key, position, length)
        {
            LastModifiedDate = DateTime.MinValue;
            PrimaryPackage = SingleKey.Empty;
            Identifications = new List<SingleKey>();
            ContentStorage = SingleKey.Empty;
            OperationalPattern = SingleKey.Empty;
            EssenceContainers = new List<SingleKey>();
            DMSchemes = new List<SingleKey>();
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
            // The Preface matches raw local tags directly, without going through the primer.
            switch (tag)
            {
                case 0x3B02:
                    LastModifiedDate = GetTimestamp(reader, len);
                    break;
                case 0x3B05:
                    // Fixed-width fields are read at their natural size, ignoring len.
                    Version = Utilities.Swap16(reader.ReadUInt16());
                    break;
                case 0x3B07:
                    ObjectModelVersion = Utilities.Swap32(reader.ReadUInt32());
                    break;
                case 0x3B08:
                    PrimaryPackage = new SingleKey(reader.ReadBytes(16));
                    // The primary package is recorded as a weak reference, meaning a pointer to
                    // another pack rather than an owned child.
                    _SYRITRA_WeakReferences.Add(PrimaryPackage);
                    break;
                case 0x3B06:
                    Identifications = GetBatch16(reader, len);
                    // Identifications and ContentStorage are strong references, meaning children
                    // of this Preface.
                    _SYRITRA_StrongReferences.AddRange(Identifications);
                    break;
                case 0x3B03:
                    ContentStorage = new SingleKey(reader.ReadBytes(16));
                    _SYRITRA_StrongReferences.Add(ContentStorage);
                    break;
                case 0x3B09:
                    OperationalPattern = new SingleKey(reader.ReadBytes(16));
                    break;
                case 0x3B0A:
                    EssenceContainers = GetBatch16(reader, len);
                    break;
                case 0x3B0B:
                    DMSchemes = GetBatch16(reader, len);
                    break;
                default:
                    // Returning false tells Create to skip this value by len.
                    created = false;
                    break;
            }
            return created;
        }

        /// <summary>
        /// Last date the file was modified
        /// </summary>
        public DateTime LastModifiedDate
        {
            get;
            private set;
        }

        /// <summary>
        /// Current version
        /// </summary>
        public ushort Version
        {
            get;
            private set;
        }

        /// <summary>
        /// MXF version
        /// </summary>
        public uint ObjectModelVersion
        {
            get;
            private set;
        }

        /// <summary>
        /// Primary package of the file
        /// </summary>
        public SingleKey PrimaryPackage
        {
            get;
            private set;
        }

        /// <summary>
        /// Unique identification of the object (timestamp/device name)
        /// </summary>
        public List<SingleKey> Identifications
        {
            get;
            private set;
        }

        /// <summary>
        /// Storage location
        /// </summary>
        public SingleKey ContentStorage
        {
            get;
            private set;
        }

        /// <summary>
        /// Operational pattern used
        /// </summary>
        public SingleKey OperationalPattern
        {
            get;
            private set;
        }

        /// <summary>
        /// Data containers used
        /// </summary>
        public List<SingleKey> EssenceContainers
        {
            get;
            private set;
        }

        /// <summary>
        /// Optional container data
        /// </summary>
        public List<SingleKey> DMSchemes
        {
            get;
            private set;
        }

        /// <summary>
        /// Full description of the pack
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            return "Preface";
        }

        /// <summary>
        /// Full description of the pack
        /// </summary>
        /// <returns></returns>
        public override string PackString()
        {
            return ToString();
        }
        #endregion
    }
}
