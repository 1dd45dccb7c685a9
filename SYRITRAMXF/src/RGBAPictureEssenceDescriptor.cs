/*
 * Reads the RGBA picture essence descriptor set. Parse returns the object only if Create succeeds.
 * CreateStructure stores the reference levels, scanning direction, pixel and palette layouts and
 * palette, and passes any other tag to the generic picture descriptor's handler. RGBALayout wraps
 * the raw layout bytes and precomputes a readable string from them.
 */
using System.IO;

namespace SYRITRA.MXF
{
  public class RGBAPictureEssenceDescriptor : GenericPictureEssenceDescriptor
  {
    new public static RGBAPictureEssenceDescriptor Parse(byte[] key, BinaryReader reader, long length)
    {
      RGBAPictureEssenceDescriptor desc = new RGBAPictureEssenceDescriptor(key, reader.BaseStream.Position, length);
      if (!desc.Create(reader))
      {
        desc = null;
      }
      return desc;
    }
    protected RGBAPictureEssenceDescriptor(byte[] key, long position, long length)
      : base(key, position, length)
    {
      // reserved doubles as the default for an absent tag. It also remains when the only stored
      // direction byte is 8 or more.
      ScanningDirection = Orientation.reserved;
      PixelLayout = RGBALayout.Empty;
      Palette = ByteInfo.Empty;
      PaletteLayout = RGBALayout.Empty;
    }

    public override string ToString() { return "RGBA Picture Essence Descriptor"; } // For debugger
    public override string PackString() { return "RGBAPictureEssenceDescriptor"; } // For map generation
    protected override bool CreateStructure(BinaryReader reader, ushort tag, ushort len)
    {
      bool b = true;
      byte index;
      switch (tag)
      {
        // 9.6 RGBA Picture Essence Descriptor Object
        case 0x3406:
            ComponentMaxRef = Utilities.Swap32(reader.ReadUInt32()); break;
        case 0x3407:
            ComponentMinRef = Utilities.Swap32(reader.ReadUInt32()); break;
        case 0x3408:
            AlphaMaxRef = Utilities.Swap32(reader.ReadUInt32()); break;
        case 0x3409:
            AlphaMinRef = Utilities.Swap32(reader.ReadUInt32()); break;
        case 0x3405:
            index = reader.ReadByte();
            // Bytes below 8 map to the eight named orientations. Larger values are consumed but
            // ignored, leaving the previous value in place.
            if (index < 0x08) {ScanningDirection = (Orientation)index; } break;
        case 0x3401:
            // These variable-length values read exactly len bytes.
            PixelLayout = new RGBALayout(reader.ReadBytes((int)len)); break;
        case 0x3403:
            Palette = new ByteInfo(reader.ReadBytes((int)len)); break;
        case 0x3404:
            PaletteLayout = new RGBALayout(reader.ReadBytes((int)len)); break;
        default:
            b = base.CreateStructure(reader, tag, len);
            break;
      }
      return b;
    }
    public uint ComponentMaxRef { get; private set; }
    public uint ComponentMinRef { get; private set; }
    public uint AlphaMaxRef { get; private set; }
    public uint AlphaMinRef { get; private set; }
    public Orientation ScanningDirection { get; private set; }
    public RGBALayout PixelLayout { get; private set; }
    public ByteInfo Palette { get; private set; }
    public RGBALayout PaletteLayout { get; private set; }

    // 9.6 RGBA Picture Essence Descriptor Object
    public enum Orientation : int
    {
        left_to_right_top_to_bottom = 0x00, 
        right_to_left_top_to_bottom = 0x01, 
        left_to_right_bottom_to_top = 0x02, 
        right_to_left_bottom_to_top = 0x03, 
        top_to_bottom_left_to_right = 0x04, 
        top_to_bottom_right_to_left = 0x05,
        bottom_to_top_left_to_right = 0x06,
        bottom_to_top_right_to_left = 0x07,
        reserved = 0x08
    }
    public class RGBALayout
    {
      protected byte[] _rgba = new byte[0];
      protected string _string = "";

      /// <summary>
      /// The shared Empty instance has no bytes and an empty string. The descriptor constructor
      /// starts both layouts at Empty, so an absent tag never leaves a null layout.
      /// </summary>
      static RGBALayout()
      {
        _empty = new RGBALayout(new byte[0]);
      }
      public RGBALayout(byte[] rgba)
      {
        _rgba = rgba;
        // Bytes are taken in pairs: a character code, then a value shown as two lowercase hex
        // digits. For {0x52, 0x08, 0x47, 0x08} the string is "R=0x08 G=0x08", and Trim drops the
        // final space.
        for (int i = 0; i < rgba.Length; i += 2)
        {
          _string += System.Convert.ToChar(rgba[i]).ToString() + "=0x" + rgba[i + 1].ToString("x").PadLeft(2, '0') + " ";
        }
        _string = _string.Trim();
      }

      /// <summary>
      /// Returns the raw layout byte at index, counting codes and values alike, so index 1 is the
      /// first value.
      /// </summary>
      public byte this[int index]
      {
        get
        {
          return _rgba[index];
        }
      }
      public override string ToString()
      {
        return _string;
      }

      static RGBALayout _empty;
      public static RGBALayout Empty
      {
        get
        {
          return _empty;
        }
      }
    }
  }
}
