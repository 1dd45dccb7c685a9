/*
 * Reads the wave audio descriptor set, which also serves as the base for AES3PCMDescriptor. Parse
 * returns null if Create fails. CreateStructure stores the block layout, channel assignment and
 * peak envelope tags, and passes every other tag to the generic sound descriptor's handler, whose
 * result it returns.
 */
using System.IO;

namespace SYRITRA.MXF
{
  public class WaveAudioDescriptor : GenericSoundEssenceDescriptor
  {
    new public static WaveAudioDescriptor Parse(byte[] key, BinaryReader reader, long length)
    {
      WaveAudioDescriptor desc = new WaveAudioDescriptor(key, reader.BaseStream.Position, length);
      if (!desc.Create(reader))
      {
        desc = null;
      }
      return desc;
    }
    protected WaveAudioDescriptor(byte[] key, long position, long length)
      : base(key, position, length)
    {
      // The key and blob properties start as Empty values so unread tags are never null; numeric
      // fields stay zero.
      ChannelAssignment = SingleKey.Empty;
      PeakEnvelopeData = ByteInfo.Empty;
    }

    public override string ToString() { return "Wave Audio Descriptor"; } // For debugger
    public override string PackString() { return "WaveAudioDescriptor"; } // For map generation
    protected override bool CreateStructure(BinaryReader reader, ushort tag, ushort len)
    {
      bool b = true;
      switch (tag)
      {
        // 11.3 Wave Audio Descriptor Object
        case 0x3D0A:
            // Fixed-width values are read at their own size rather than len, and multi-byte
            // integers go through the Utilities swap helpers before being stored.
            BlockAlign = Utilities.Swap16(reader.ReadUInt16()); break;
        case 0x3D0B:
            SequenceOffset = reader.ReadByte(); break;
        case 0x3D09:
            AverageBytesPerSecond = Utilities.Swap32(reader.ReadUInt32()); break;
        case 0x3D32:
            // The channel assignment key is always read as 16 bytes.
            ChannelAssignment = new SingleKey(reader.ReadBytes(0x10)); break;
        case 0x3D29:
            PeakEnvelopeVersion = Utilities.Swap32(reader.ReadUInt32()); break;
        case 0x3D2A:
            PeakEnvelopeFormat = Utilities.Swap32(reader.ReadUInt32()); break;
        case 0x3D2B:
            PointsPerPeakValue = Utilities.Swap32(reader.ReadUInt32()); break;
        case 0x3D2C:
            PeakEnvelopeBlockSize = Utilities.Swap32(reader.ReadUInt32()); break;
        case 0x3D2D:
            PeakChannels = Utilities.Swap32(reader.ReadUInt32()); break;
        case 0x3D2E:
            PeakFrames = Utilities.Swap32(reader.ReadUInt32()); break;
        case 0x3D2F:
            // Cast to long after the swap, so an eight-byte value of 2^63 or more reads as
            // negative.
            PeakOfPeaksPosition = (long)Utilities.Swap64(reader.ReadUInt64()); break;
        case 0x3D30:
            // GetTimestamp is given len along with the reader to build the DateTime.
            PeakEnvelopeTimestamp = GetTimestamp(reader, len); break;
        case 0x3D31:
            // The envelope data is the only variable-length tag here and reads exactly len bytes.
            PeakEnvelopeData = new ByteInfo(reader.ReadBytes((int)len)); break;
        default:
            b = base.CreateStructure(reader, tag, len);
            break;
      }
      return b;
    }
    public ushort BlockAlign { get; private set; }
    public byte SequenceOffset { get; private set; }
    public uint AverageBytesPerSecond { get; private set; }
    public SingleKey ChannelAssignment { get; private set; }
    public uint PeakEnvelopeVersion { get; private set; }
    public uint PeakEnvelopeFormat { get; private set; }
    public uint PointsPerPeakValue { get; private set; }
    public uint PeakEnvelopeBlockSize { get; private set; }
    public uint PeakChannels { get; private set; }
    public uint PeakFrames { get; private set; }
    public long PeakOfPeaksPosition { get; private set; }
    public System.DateTime PeakEnvelopeTimestamp { get; private set; }
    public ByteInfo PeakEnvelopeData { get; private set; }
  }
}
