/*
 * Reads the generic data essence descriptor set. Parse returns the object only if Create succeeds.
 * CreateStructure keeps the data essence encoding key and passes every other tag to the file
 * descriptor's handler.
 */
using System.IO;

namespace SYRITRA.MXF
{
  public class GenericDataEssenceDescriptor : FileDescriptor
  {
    new public static GenericDataEssenceDescriptor Parse(byte[] key, BinaryReader reader, long length)
    {
      GenericDataEssenceDescriptor desc = new GenericDataEssenceDescriptor(key, reader.BaseStream.Position, length);
      if (!desc.Create(reader))
      {
        desc = null;
      }
      return desc;
    }
    protected GenericDataEssenceDescriptor(byte[] key, long position, long length)
      : base(key, position, length)
    {
      // Stays SingleKey.Empty if the set has no 0x3E01 tag.
      DataEssenceEncoding = SingleKey.Empty;
    }

    public override string ToString() { return "Generic Data Essence Descriptor"; } // For debugger
    public override string PackString() { return "GenericDataEssenceDescriptor"; } // For map generation
    protected override bool CreateStructure(BinaryReader reader, ushort tag, ushort len)
    {
      bool b = true;
      switch (tag)
      {
        // 11.9 Generic Data Essence Descriptor Object
        case 0x3E01:
            // Always reads 16 bytes whatever len says, so the stream advances by the key size
            // rather than by the declared length.
            DataEssenceEncoding = new SingleKey(reader.ReadBytes(0x10)); break;
        default:
            b = base.CreateStructure(reader, tag, len);
            break;
      }
      return b;
    }
    public SingleKey DataEssenceEncoding { get; private set; }
  }
}
