/*
 * Reads the generic sound essence descriptor set and serves as the base for the wave, AES3 and
 * unknown sound descriptors, whose handlers fall back to this one. Parse builds the object at the
 * reader's current position and returns null if Create fails. CreateStructure handles one local
 * tag per call, stores the eight sound fields, and forwards any other tag to the file descriptor's
 * handler.
 */
using System.IO;

namespace SYRITRA.MXF
{
  public class GenericSoundEssenceDescriptor : FileDescriptor
  {
    new public static GenericSoundEssenceDescriptor Parse(byte[] key, BinaryReader reader, long length)
    {
      GenericSoundEssenceDescriptor desc = new GenericSoundEssenceDescriptor(key, reader.BaseStream.Position, length);
      if (!desc.Create(reader))
      {
        desc = null;
      }
      return desc;
    }
    protected GenericSoundEssenceDescriptor(byte[] key, long position, long length)
      : base(key, position, length)
    {
      // ElectroSpatialFormulation defaults to Unknown (-1), a value no stored byte can produce, so
      // it marks the tag as absent. AudioSamplingRate stays an empty string until its tag is read.
      AudioSamplingRate = "";
      ElectroSpatialFormulation = ElectroSpatialFormulationEnum.Unknown;
      SoundEssenceCompression = SingleKey.Empty;
    }
    protected override bool CreateStructure(BinaryReader reader, ushort tag, ushort len)
    {
      bool b = true;
      switch (tag)
      {
        // 11.2 Generic Sound Essence Descriptor Object
        case 0x3D03:
            // The rate is kept as text built from two four-byte values, numerator then
            // denominator: 48000 and 1 give "48000/1". The reads run left to right, so the string
            // follows the stream order.
            AudioSamplingRate = Utilities.Swap32(reader.ReadUInt32()) + "/" + Utilities.Swap32(reader.ReadUInt32()); break;
        case 0x3D02:
            LockedUnlocked = System.Convert.ToBoolean(reader.ReadByte()); break;
        case 0x3D04:
            AudioRefLevel = reader.ReadSByte(); break;
        case 0x3D05:
            ElectroSpatialFormulation = (ElectroSpatialFormulationEnum)reader.ReadByte(); break;
        case 0x3D07:
            ChannelCount = Utilities.Swap32(reader.ReadUInt32()); break;
        case 0x3D01:
            QuantizationBits = Utilities.Swap32(reader.ReadUInt32()); break;
        case 0x3D0C:
            // The eight-byte value is cast to long after the swap, so values at or above 2^63
            // become negative.
            DialNorm = (long)Utilities.Swap64(reader.ReadUInt64()); break;
        case 0x3D06:
            SoundEssenceCompression = new SingleKey(reader.ReadBytes(0x10)); break;
        default:
            b = base.CreateStructure(reader, tag, len);
            break;
      }
      return b;
    }
    public string AudioSamplingRate { get; private set; }
    public bool LockedUnlocked { get; private set; }
    public sbyte AudioRefLevel { get; private set; }
    public ElectroSpatialFormulationEnum ElectroSpatialFormulation { get; private set; }
    public uint ChannelCount { get; private set; }
    public uint QuantizationBits { get; private set; }
    public long DialNorm { get; private set; }
    public SingleKey SoundEssenceCompression { get; private set; }

    public override string ToString() { return "Generic Sound Essence Descriptor"; } // For debugger
    public override string PackString() { return "GenericSoundEssenceDescriptor"; } // For map generation

    // 11.2 Generic Sound Essence Descriptor Object
    public enum ElectroSpatialFormulationEnum : int
    {
      Unknown = -1, 
      two_channel_default_mode = 0x00,
      two_channel_mode = 0x01,
      single_channel_mode = 0x02,
      primary_secondary_mode = 0x03,
      sterophonic_mode = 0x04,
      single_channel_double_frequency_mode_carried_on_2_sub_frames = 0x07,
      stereo_left_channel_double_frequency_mode_carried_on_2_sub_frames = 0x08,
      stereo_right_channel_double_frequency_mode_carried_on_2_sub_frames = 0x09,
      multi_channel_default_mode = 0x0F
    }
  }
}
