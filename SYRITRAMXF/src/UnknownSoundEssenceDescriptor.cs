/*
 * Reads a sound essence descriptor of unrecognised type. Tags the generic sound handler takes are
 * stored as usual, and every other tag is kept raw with its tag number in KeyValuePairs.
 */
using System.Collections.Generic;
using System.IO;

namespace SYRITRA.MXF
{
  public class UnknownSoundEssenceDescriptor : GenericSoundEssenceDescriptor
  {
    new public static UnknownSoundEssenceDescriptor Parse(byte[] key, BinaryReader reader, long length)
    {
      UnknownSoundEssenceDescriptor desc = new UnknownSoundEssenceDescriptor(key, reader.BaseStream.Position, length);
      if (!desc.Create(reader))
      {
        desc = null;
      }
      return desc;
    }
    protected UnknownSoundEssenceDescriptor(byte[] key, long position, long length)
      : base(key, position, length)
    {
      KeyValuePairs = new List<KeyValuePair<ushort, ByteInfo>>();
    }
    protected override bool CreateStructure(BinaryReader reader, ushort tag, ushort len)
    {
      if (!base.CreateStructure(reader, tag, len))
      {
        // Exactly len bytes are kept, in the order the tags arrive.
        KeyValuePairs.Add(new KeyValuePair<ushort, ByteInfo>(tag, new ByteInfo(reader.ReadBytes(len))));
      }
      // Every tag counts as handled, so this class never reports failure for an unrecognised tag.
      return true;
    }
    public List<KeyValuePair<ushort, ByteInfo>> KeyValuePairs { get; private set; } // 2-Byte Key, ByteInfo

    public override string ToString() { return "Unknown Sound Essence Descriptor"; } // For debugger
    public override string PackString() { return "UnknownSoundEssenceDescriptor"; } // For map generation
  }
}
