/*
 * Reads the primer pack, a list mapping two-byte local tags to 16-byte keys, which
 * MpegVideoDescriptor searches through Pack.CurrentPrimer. Create always returns true.
 */
using System.Collections.Generic;
using System.IO;

namespace SYRITRA.MXF
{
  public class Primer : Pack
  {
    new public static Primer Parse(byte[] key, BinaryReader reader, long length)
    {
      Primer primer = new Primer(key, reader.BaseStream.Position, length);
      primer.Create(reader);
      return primer;
    }

    public override string ToString() { return "Primer"; } // For debugger
    public override string PackString() { return "Primer"; } // For map generation

    List<KeyValuePair<ushort, SingleKey>> _local_tag_entry_branch = new List<KeyValuePair<ushort, SingleKey>>();
    protected Primer(byte[] key, long position, long length)
      : base(key, position, length)
    {
    }
    protected override bool Create(BinaryReader reader)
    {
      uint count = Utilities.Swap32(reader.ReadUInt32());
      Utilities.Swap32(reader.ReadUInt32()); // I won't validate against the length
      // Each entry is 18 bytes: a two-byte tag and a 16-byte key. The loop also stops when fewer
      // than 18 bytes remain. With count 3 and 40 bytes left, it reads 2 entries and leaves the
      // reader 4 bytes short of the stop position.
      for (int i = 0; i < count && reader.BaseStream.Position + 18 <= _SYRITRA_StopPosition; i++)
      {
        _local_tag_entry_branch.Add(new KeyValuePair<ushort, SingleKey>(Utilities.Swap16(reader.ReadUInt16()), new SingleKey(reader.ReadBytes(16))));
      }
      return true;
    }
    public List<KeyValuePair<ushort, SingleKey>> LocalTagEntryBranch
    {
      get
      {
        return _local_tag_entry_branch;
      }
    }
  }
}
