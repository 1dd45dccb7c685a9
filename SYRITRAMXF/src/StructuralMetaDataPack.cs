using System.Collections.Generic;
using System.IO;

namespace SYRITRA.MXF
{
    /// <summary>
    /// Structural Meta Data Packs provide stipuations on how the
    /// structure of the meta data is assembled. Structures may be
    /// easily added or removed from the definition of the output.
    /// </summary>
    public abstract class StructuralMetaDataPack : Pack
    {
        #region Abstract Members

        /// <summary>
        /// Create a struture based on the specified tag, key, and length. Return false
        /// if no structure was recognized
        /// </summary>
        /// <param name="reader">incoming stream</param>
        /// <param name="tag">the tag parsed from stream</param>
        /// <param name="len">the length parsed from the stream</param>
        /// <returns></returns>
        protected abstract bool CreateStructure(BinaryReader reader, ushort tag, ushort len);

        #endregion // Abstract Members

        #region Static Members

        /// <summary>
        /// Create a pack based on the specified key
        /// </summary>
        /// <param name="key">packet key</param>
        /// <param name="reader">stream</param>
        /// <param name="length">length of packet</param>
        /// <returns></returns>
        public static new StructuralMetaDataPack Parse(byte[] key,
            BinaryReader reader,
            long length)
        {
            // The start is saved so an unrecognised pack can be re-read from the beginning by a
            // more specific descriptor parser.
            long start = reader.BaseStream.Position;
            StructuralMetaDataPack pack = null;
            // Byte 14 of the key alone selects the pack type; the other fifteen bytes are not
            // checked here.
            switch (key[14])
            {
                case 0x2F: pack = Preface.Parse(key, reader, length); break;
                case 0x30: pack = Identification.Parse(key, reader, length); break;
                case 0x18: pack = ContentStorage.Parse(key, reader, length); break;
                case 0x23: pack = EssenceContainer.Parse(key, reader, length); break;
                case 0x36: pack = MaterialPackage.Parse(key, reader, length); break;
                case 0x37: pack = SourcePackage.Parse(key, reader, length); break;
                case 0x3B: pack = Track.Parse(key, reader, length); break;
                case 0x39: pack = EventTrack.Parse(key, reader, length); break;
                case 0x3A: pack = StaticTrack.Parse(key, reader, length); break;
                case 0x41: pack = DMSegment.Parse(key, reader, length); break;
                case 0x45: pack = DMSourceClip.Parse(key, reader, length); break;
                case 0x25: pack = FileDescriptor.Parse(key, reader, length); break;
                case 0x27: pack = GenericPictureEssenceDescriptor.Parse(key, reader, length); break;
                case 0x28: pack = CDCIPictureEssenceDescriptor.Parse(key, reader, length); break;
                case 0x29: pack = RGBAPictureEssenceDescriptor.Parse(key, reader, length); break;
                case 0x42: pack = GenericSoundEssenceDescriptor.Parse(key, reader, length); break;
                case 0x43: pack = GenericDataEssenceDescriptor.Parse(key, reader, length); break;
                case 0x44: pack = MultipleDescriptor.Parse(key, reader, length); break;
                case 0x32: pack = NetworkLocator.Parse(key, reader, length); break;
                case 0x33: pack = TextLocator.Parse(key, reader, length); break;
                case 0x51: pack = MpegVideoDescriptor.Parse(key, reader, length); break;
                case 0x48: pack = WaveAudioDescriptor.Parse(key, reader, length); break;
                case 0x47: pack = AES3PCMDescriptor.Parse(key, reader, length); break;
                case 0x0F: pack = Sequence.Parse(key, reader, length); break;
                case 0x11: pack = SourceClip.Parse(key, reader, length); break;
                case 0x14: pack = TimeCodeComponent.Parse(key, reader, length); break;
            }
            if (pack == null)
            {
                // When no case matches, the pack is read as raw tag/value pairs, and those tags
                // are used to guess whether it is an essence descriptor.
                pack = UnknownStructuralMetaData.Parse(key, reader, length);
                if (IsFileDescriptor(pack as UnknownStructuralMetaData))
                {
                    if (IsSoundEssenceDescriptor(pack as UnknownStructuralMetaData))
                    {
                        // The generic parse has already moved the reader to the end of the pack,
                        // so the position has to be rewound before parsing the same bytes again.
                        reader.BaseStream.Position = start;
                        pack = UnknownSoundEssenceDescriptor.Parse(key, reader, length);
                    }
                    else if (IsPictureEssenceDescriptor(pack as UnknownStructuralMetaData))
                    {
                        reader.BaseStream.Position = start;
                        pack = UnknownPictureEssenceDescriptor.Parse(key, reader, length);
                    }
                }
            }
            return pack;
        }

        #endregion // Static Members

        #region StructuralMetaDataPack Members

        /// <summary>
        /// Create a structural meta data pack from the specified information
        /// </summary>
        /// <param name="key">key for the meta data</param>
        /// <param name="position">position in the container's stream</param>
        /// <param name="length">length of the pack</param>
        protected StructuralMetaDataPack(byte[] key,
            long position,
            long length)
            : base(key, position, length)
        {
            InstanceUID = SingleKey.Empty;
            GenerationUID = SingleKey.Empty;
            _SYRITRA_StrongReferences = new List<SingleKey>();
            _SYRITRA_WeakReferences = new List<SingleKey>();
        }

        /// <summary>
        /// Create packet from stream
        /// </summary>
        /// <param name="reader">packet stream</param>
        /// <returns></returns>
        protected override bool Create(BinaryReader reader)
        {
            while (reader.BaseStream.Position < _SYRITRA_StopPosition)
            {
                // Each local item is a big-endian 2-byte tag, a 2-byte length, and then the value.
                ushort tag = Utilities.Swap16(reader.ReadUInt16());
                ushort len = Utilities.Swap16(reader.ReadUInt16());
                switch (tag)
                {
                    // These two UIDs are read as a fixed 16 bytes whatever len says, so a
                    // different stored length would misalign the next tag.
                    case 0x3C0A: InstanceUID = new SingleKey(reader.ReadBytes(16)); break;
                    case 0x3C09: GenerationUID = new SingleKey(reader.ReadBytes(16)); break;
                    default:
                        // A subclass returns false for tags it does not handle; their values are
                        // skipped by len, and the skip is clamped so it never goes past the pack
                        // end.
                        if (false == CreateStructure(
                            reader, tag, len))
                        {
                            if ((reader.BaseStream.Position + len) <= _SYRITRA_StopPosition)
                                reader.BaseStream.Position += len;
                            else
                                reader.BaseStream.Position = _SYRITRA_StopPosition;
                        }
                        break;
                }
            }
            return true;
        }

        #endregion // StructuralMetaDataPack Members

        #region Public Members

        /// <summary>
        /// Access to the InstanceUID of the Package
        /// </summary>
        public SingleKey InstanceUID
        {
            get;
            private set;
        }

        /// <summary>
        /// Access to the GenerationUID of the Package
        /// </summary>
        public SingleKey GenerationUID
        {
            get;
            protected set;
        }

        /// <summary>
        /// Strong references made by this pack
        /// </summary>
        public List<SingleKey> _SYRITRA_StrongReferences
        {
            get;
            private set;
        }

        /// <summary>
        /// Weak references (UUID) made by this pack
        /// </summary>
        public List<SingleKey> _SYRITRA_WeakReferences
        {
            get;
            private set;
        }

        #endregion // Public Members

        #region Private Static Members

        /// <summary>
        /// Determine if the key value pairs have the items required for a
        /// file descriptor
        /// </summary>
        /// <param name="unknown">key value pairs</param>
        /// <returns></returns>
        private static bool IsFileDescriptor(UnknownStructuralMetaData unknown)
        {
            // A pack counts as a file descriptor only if both tag 0x3001 and tag 0x3004 are
            // present, in any order.
            bool sample_rate = false;
            bool essence_container = false;
            foreach (KeyValuePair<ushort, ByteInfo> pair in unknown.KeyValuePairs)
            {
                if (false == sample_rate)
                    sample_rate = 0x3001 == pair.Key;
                if (false == essence_container)
                    essence_container = 0x3004 == pair.Key;
            }
            if (sample_rate)
                return essence_container;
            return false;
        }

        /// <summary>
        /// Returns true if any local tag equals 0x3D02. The loop exits after the first match, so
        /// later pairs do not reset the result.
        /// </summary>
        private static bool IsSoundEssenceDescriptor(UnknownStructuralMetaData unknown)
        {
            bool found = false;
            foreach (KeyValuePair<ushort, ByteInfo> pair in unknown.KeyValuePairs)
            {
                if (found)
                    break;
                found = 0x3D02 == pair.Key;
            }
            return found;
        }

        /// <summary>
        /// Returns true if any local tag equals 0x3201. Callers test sound first, so a pack with
        /// both tags is treated as sound.
        /// </summary>
        private static bool IsPictureEssenceDescriptor(UnknownStructuralMetaData unknown)
        {
            bool found = false;
            foreach (KeyValuePair<ushort, ByteInfo> pair in unknown.KeyValuePairs)
            {
                if (found)
                    break;
                found = 0x3201 == pair.Key;
            }
            return found;
        }

        #endregion
    }
}
