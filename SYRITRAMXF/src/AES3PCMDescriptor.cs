/*
 * Reads the AES3 PCM descriptor set. Parse builds the object at the reader's current stream
 * position, runs Create, and returns null when Create reports failure. CreateStructure receives
 * one local tag and its value length per call. It stores the seven tags listed here and passes
 * every other tag to the wave audio descriptor's handler, returning that handler's result as its
 * own.
 */
using System.Collections.Generic;
using System.IO;

namespace SYRITRA.MXF
{
  public class AES3PCMDescriptor : WaveAudioDescriptor
  {
    new public static WaveAudioDescriptor Parse(byte[] key, BinaryReader reader, long length)
    {
      // The stream position is captured before Create consumes anything, so it marks where this
      // set's value begins.
      AES3PCMDescriptor desc = new AES3PCMDescriptor(key, reader.BaseStream.Position, length);
      if (!desc.Create(reader))
      {
        desc = null;
      }
      return desc;
    }
    protected AES3PCMDescriptor(byte[] key, long position, long length)
      : base(key, position, length)
    {
      // The list and byte blobs start empty rather than null, so a set that lacks these tags still
      // yields usable properties.
      ChannelStatusMode = new List<ChannelStatusModeEnum>();
      FixedChannelStatusData = ByteInfo.Empty;
      UserDataMode = ByteInfo.Empty;
      FixedUserData = ByteInfo.Empty;
    }

    public override string ToString() { return "AES3 PCM Descriptor"; } // For debugger
    public override string PackString() { return "AES3PCMDescriptor"; } // For map generation
    protected override bool CreateStructure(BinaryReader reader, ushort tag, ushort len)
    {
      bool b = true;
      byte[] data;
      int i;
      switch (tag)
      {
        // 11.6 AES3 PCM Descriptor Object
        case 0x3D0D:
            // Fixed-width values are read at their own size and ignore len; only the list and blob
            // tags below consume exactly len bytes.
            Emphasis = reader.ReadByte(); break;
        case 0x3D0F:
            BlockStartOffset = Utilities.Swap16(reader.ReadUInt16()); break;
        case 0x3D08:
            AuxiliaryBitsMode = reader.ReadByte(); break;
        case 0x3D10:
          data = reader.ReadBytes(len);
          // Each value byte becomes one mode entry, so a 3-byte value adds three entries. A
          // repeated tag appends to the existing list rather than replacing it.
          for (i = 0; i < data.Length; i++)
          {
            ChannelStatusMode.Add((ChannelStatusModeEnum)(int)data[i]);
          }
          break;
        case 0x3D11:
          FixedChannelStatusData = new ByteInfo(reader.ReadBytes(len));
          break;
        case 0x3D12:
          UserDataMode = new ByteInfo(reader.ReadBytes(len));
          break;
        case 0x3D13:
          FixedUserData = new ByteInfo(reader.ReadBytes(len));
          break;
        default:
            b = base.CreateStructure(reader, tag, len);
            break;
      }
      return b;
    }
    public byte Emphasis { get; private set; }
    public ushort BlockStartOffset { get; private set; }
    public byte AuxiliaryBitsMode { get; private set; }
    public List<ChannelStatusModeEnum> ChannelStatusMode { get; private set; }
    public ByteInfo FixedChannelStatusData { get; private set; }
    public ByteInfo UserDataMode { get; private set; }
    public ByteInfo FixedUserData { get; private set; }

    // 11.6 AES3 PCM Descriptor Object
    public enum ChannelStatusModeEnum : int
    {
      None = 0x00,
      AES3_Minimum = 0x01,
      AES3_Standard = 0x02,
      Fixed = 0x3,
      Stream = 0x04,
      Essence = 0x05
    }
  }
}
