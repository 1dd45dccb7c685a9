/*
 * Reads the MPEG video descriptor set on top of the CDCI descriptor. Its fields have no fixed
 * local tags here. CreateStructure first offers each tag to the CDCI handler. Only if that handler
 * declines does it resolve the tag through the current primer's tag-to-key list and choose the
 * field from byte 13 of the matched key. Parse returns null if Create fails.
 */
using System.IO;

namespace SYRITRA.MXF
{
  public class MpegVideoDescriptor : CDCIPictureEssenceDescriptor
  {
    new public static MpegVideoDescriptor Parse(byte[] key, BinaryReader reader, long length)
    {
      MpegVideoDescriptor desc = new MpegVideoDescriptor(key, reader.BaseStream.Position, length);
      if (!desc.Create(reader))
      {
        desc = null;
      }
      return desc;
    }
    protected MpegVideoDescriptor(byte[] key, long position, long length)
      : base(key, position, length)
    {
      // Only some fields get explicit defaults. SingleSequence, MaxGOP, BPictureCount, BitRate and
      // ProfileAndLevel keep their type defaults (false or zero) until read.
      ConstantBFrames = false;
      CodedContentType = CodedContentTypeEnum.Unknown;
      LowDelay = false;
      ClosedGOP = false;
      IdenticalGOP = false;
    }

    public override string ToString() { return "Mpeg Video Descriptor"; } // For debugger
    public override string PackString() { return "MpegVideoDescriptor"; } // For map generation
    protected override bool CreateStructure(BinaryReader reader, ushort tag, ushort len)
    {
      bool b = base.CreateStructure(reader, tag, len);
      // Without a current primer, any tag the base handlers decline is reported as not handled.
      if (!b && Pack.CurrentPrimer != null)
      {
        Primer p = Pack.CurrentPrimer as Primer;
        SingleKey uid = SingleKey.Empty;
        // The first primer entry whose local tag equals tag wins. If none matches, uid stays
        // SingleKey.Empty and the prefix check below fails.
        foreach (System.Collections.Generic.KeyValuePair<ushort, SingleKey> pair in p.LocalTagEntryBranch)
        {
          if (pair.Key == tag)
          {
            uid = pair.Value;
            break;
          }
        }

        // 8.3 MPEG Video Descriptor Object
        if (SingleKey.Empty != uid && 0x04 == uid[0x08] && 0x01 == uid[0x09] && 0x06 == uid[0x0A] && 0x02 == uid[0x0B] && 0x01 == uid[0x0C])
        {
          b = true;
          switch (uid[0x0D])
          {
            case 0x02:
              SingleSequence = System.Convert.ToBoolean(reader.ReadByte()); break;
            case 0x03:
              ConstantBFrames = System.Convert.ToBoolean(reader.ReadByte()); break;
            case 0x04:
              CodedContentType = (CodedContentTypeEnum)reader.ReadByte(); break;
            case 0x05:
              LowDelay = System.Convert.ToBoolean(reader.ReadByte()); break;
            case 0x06:
              ClosedGOP = System.Convert.ToBoolean(reader.ReadByte()); break;
            case 0x07:
              IdenticalGOP = System.Convert.ToBoolean(reader.ReadByte()); break;
            case 0x08:
              MaxGOP = Utilities.Swap16(reader.ReadUInt16()); break;
            case 0x09:
              BPictureCount = Utilities.Swap16(reader.ReadUInt16()); break;
            case 0x0B:
              BitRate = Utilities.Swap32(reader.ReadUInt32()); break;
            case 0x0A:
              ProfileAndLevel = reader.ReadByte(); break;
            // A key with the matching prefix but an unlisted byte 13 still counts as unhandled, so
            // false is returned.
            default:
              b = false;
              break;
          }
        }
      }
      return b;
    }
    public bool SingleSequence { get; private set; }
    public bool ConstantBFrames { get; private set; }
    public CodedContentTypeEnum CodedContentType { get; private set; }
    public bool LowDelay { get; private set; }
    public bool ClosedGOP { get; private set; }
    public bool IdenticalGOP { get; private set; }
    public ushort MaxGOP { get; private set; }
    public ushort BPictureCount { get; private set; }
    public uint BitRate { get; private set; }
    public byte ProfileAndLevel { get; private set; }

    // 8.3 MPEG Video Descriptor Object
    public enum CodedContentTypeEnum : int
    {
      Unknown = 0x00,
      Progressive = 0x01,
      Interlaced = 0x02,
      Mixed = 0x03
    }
  }
}
