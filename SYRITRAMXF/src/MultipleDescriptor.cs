/*
 * Reads the multiple descriptor set, which adds only a list of sub-descriptor references. Parse
 * returns null if Create fails, and every tag other than 0x3F01 goes to the file descriptor's
 * handler.
 */
using System.Collections.Generic;
using System.IO;

namespace SYRITRA.MXF
{
  public class MultipleDescriptor : FileDescriptor
  {
    new public static MultipleDescriptor Parse(byte[] key, BinaryReader reader, long length)
    {
      MultipleDescriptor desc = new MultipleDescriptor(key, reader.BaseStream.Position, length);
      if (!desc.Create(reader))
      {
        desc = null;
      }
      return desc;
    }
    protected MultipleDescriptor(byte[] key, long position, long length)
      : base(key, position, length)
    {
    }
    List<SingleKey> _sub_descriptor_uids = new List<SingleKey>();
    protected override bool CreateStructure(BinaryReader reader, ushort tag, ushort len)
    {
      bool b = true;
      switch (tag)
      {
        // 11.10 Multiple Descriptor Object
        case 0x3F01:
          // The batch replaces any earlier list, while the same UIDs are appended to the inherited
          // _SYRITRA_StrongReferences list. A repeated tag therefore leaves that list holding both
          // batches.
          _sub_descriptor_uids = GetBatch16(reader, len);
          _SYRITRA_StrongReferences.AddRange(_sub_descriptor_uids);
          break;
        default:
            b = base.CreateStructure(reader, tag, len);
            break;
      }
      return b;
    }

    public override string ToString() { return "Multiple Descriptor"; } // For debugger
    public override string PackString() { return "MultipleDescriptor"; } // For map generation
  }
}
