/*
 * Reads the CDCI picture essence descriptor set, which MpegVideoDescriptor builds on. Parse
 * constructs the object at the current stream position and returns it only if Create succeeds.
 * CreateStructure receives one local tag at a time, stores the ten tags named here, and hands all
 * others to the generic picture descriptor's handler, returning that handler's result.
 */
using System.IO;

namespace SYRITRA.MXF
{
  public class CDCIPictureEssenceDescriptor : GenericPictureEssenceDescriptor
  {
    new public static CDCIPictureEssenceDescriptor Parse(byte[] key, BinaryReader reader, long length)
    {
      CDCIPictureEssenceDescriptor desc = new CDCIPictureEssenceDescriptor(key, reader.BaseStream.Position, length);
      if (!desc.Create(reader))
      {
        desc = null;
      }
      return desc;
    }
    protected CDCIPictureEssenceDescriptor(byte[] key, long position, long length)
      : base(key, position, length)
    {
      // ColorSitting starts at Unknown (0xFF) so an absent tag can be told apart from a stored
      // 0x00, though a stored 0xFF also reads as Unknown. ReverseByteOrder defaults to false.
      ColorSitting = ColorSittingEnum.Unknown;
      ReverseByteOrder = false;
    }

    public override string ToString() { return "CDCI Picture Essence Descriptor"; } // For debugger
    public override string PackString() { return "CDCIPictureEssenceDescriptor"; } // For map generation
    protected override bool CreateStructure(BinaryReader reader, ushort tag, ushort len)
    {
      bool b = true;
      switch (tag)
      {
        // 8.2 Derived CDCI Picture Essence Descriptor Object
        case 0x3301:
            // Each value is read at its fixed width regardless of len, and the four-byte values
            // pass through Utilities.Swap32 before being stored.
            ComponentDepth = Utilities.Swap32(reader.ReadUInt32()); break;
        case 0x3302:
            HorizontalSubsampling = Utilities.Swap32(reader.ReadUInt32()); break;
        case 0x3308:
            VerticalSubsampling = Utilities.Swap32(reader.ReadUInt32()); break;
        case 0x3303:
            // The byte is cast straight to the enum, so values 0x05 to 0xFE produce numbers with
            // no named member.
            ColorSitting = (ColorSittingEnum)reader.ReadByte(); break;
        case 0x330B:
            // Convert.ToBoolean maps 0 to false and any non-zero byte to true.
            ReverseByteOrder = System.Convert.ToBoolean(reader.ReadByte()); break;
        case 0x3307:
            PaddingBits = reader.ReadInt16(); break;
        case 0x3309:
            AlphaSampleDepth= Utilities.Swap32(reader.ReadUInt32()); break;
        case 0x3304:
            BlackRefLevel = Utilities.Swap32(reader.ReadUInt32()); break;
        case 0x3305:
            WhiteRefLevel = Utilities.Swap32(reader.ReadUInt32()); break;
        case 0x3306:
            ColorRange = Utilities.Swap32(reader.ReadUInt32()); break;
        default:
            b = base.CreateStructure(reader, tag, len);
            break;
      }
      return b;
    }
    public uint ComponentDepth { get; private set; }
    public uint HorizontalSubsampling { get; private set; }
    public uint VerticalSubsampling { get; private set; }
    public ColorSittingEnum ColorSitting { get; private set; }
    public bool ReverseByteOrder { get; private set; }
    public short PaddingBits { get; private set; }
    public uint AlphaSampleDepth { get; private set; }
    public uint BlackRefLevel { get; private set; }
    public uint WhiteRefLevel { get; private set; }
    public uint ColorRange { get; private set; }

    // 8.2 Derived CDCI Picture Essence Descriptor Object
    public enum ColorSittingEnum : int
    {
      ocSitting = 0x00,
      mid_point = 0x01,
      three_Tap = 0x02,
      Quincunx = 0x03,
      Rec601 = 0x04,
      Unknown = 0xFF
    }
  }
}
