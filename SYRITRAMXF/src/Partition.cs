/*
 * Reads a partition pack. The constructor classifies the pack from bytes 13 and 14 of its 16-byte
 * key. Create reads the fixed fields and the essence container batch only when both kind and
 * status are recognised and the value is long enough; otherwise it skips the whole value. Parse
 * returns the object even when Create fails, unlike the descriptor Parse methods.
 */
using System.Collections.Generic;
using System.IO;

namespace SYRITRA.MXF
{
  public class Partition : Pack
  {
    new public static Partition Parse(byte[] key, BinaryReader reader, long length)
    {
      Partition partition = new Partition(key, reader.BaseStream.Position, length);
      partition.Create(reader);
      return partition;
    }
    protected Partition(byte[] key, long position, long length)
      : base(key, position, length)
    {
      OperationalPattern = SingleKey.Empty;
      EssenceContainers = new List<SingleKey>();
      // With any other key length neither switch runs, so both properties stay at their zero
      // default, which is Unknown in both enums, and Create will skip the pack.
      if (16 == _SYRITRA_Key.Length)
      {
        switch (_SYRITRA_Key[13])
        {
          case 0x02:
            PartitionKind = Kind.Header;
            break;
          case 0x03:
            PartitionKind = Kind.Body;
            break;
          case 0x04:
            PartitionKind = Kind.Footer;
            break;
          default:
            PartitionKind = Kind.Unknown;
            break;
        }
        switch (_SYRITRA_Key[14])
        {
          case 0x01:
            PartitionStatus = Status.Open_and_Incomplete;
            break;
          case 0x02:
            PartitionStatus = Status.Closed_and_Incomplete;
            break;
          case 0x03:
            PartitionStatus = Status.Open_and_Complete;
            break;
          case 0x04:
            PartitionStatus = Status.Closed_and_Complete;
            break;
          default:
            PartitionStatus = Status.Unknown;
            break;
        }
      }
      
    }
    protected override bool Create(BinaryReader reader)
    {
      bool b = false;
      // The fixed fields take 80 bytes: two 2-byte versions, a 4-byte KAG size, five 8-byte
      // values, a 4-byte IndexSID, an 8-byte BodyOffset, a 4-byte BodySID and a 16-byte pattern
      // key. The check demands at least 88.
      if (Kind.Unknown != PartitionKind && Status.Unknown != PartitionStatus && 88 <= _SYRITRA_PacketLength) {
				MajorVersion = Utilities.Swap16(reader.ReadUInt16());
				MinorVersion = Utilities.Swap16(reader.ReadUInt16());
        KAGSize = Utilities.Swap32(reader.ReadUInt32());
        ThisPartition = Utilities.Swap64(reader.ReadUInt64());
        PreviousPartition = Utilities.Swap64(reader.ReadUInt64());
        FooterPartition = Utilities.Swap64(reader.ReadUInt64());
        HeaderByteCount = Utilities.Swap64(reader.ReadUInt64());
        IndexByteCount = Utilities.Swap64(reader.ReadUInt64());
        IndexSID = Utilities.Swap32(reader.ReadUInt32());
        BodyOffset = Utilities.Swap64(reader.ReadUInt64());
        BodySID = Utilities.Swap32(reader.ReadUInt32());
        OperationalPattern = new SingleKey(reader.ReadBytes(16));
        // The batch is given whatever lies between the reader and the pack's stop position once
        // the 80 fixed bytes have been read.
        EssenceContainers = GetBatch16(reader, _SYRITRA_StopPosition - reader.BaseStream.Position);
        // Success requires the reader to land exactly on the stop position. Any shortfall or
        // overrun leaves b false, although the fields already read stay set.
        b = _SYRITRA_StopPosition == reader.BaseStream.Position;

      }
      else
      {
        // Nothing has been read on this path, so advancing by the packet length moves the reader
        // to the end of the value.
        reader.BaseStream.Position += _SYRITRA_PacketLength;
      }
      return b;
    }

    public Kind PartitionKind { get; private set; }

    public Status PartitionStatus { get; private set; }

    public ushort MajorVersion { get; private set; }

    public ushort MinorVersion { get; private set; }

    public uint KAGSize { get; private set; }

    public ulong ThisPartition { get; private set; }

    public ulong PreviousPartition { get; private set; }

    public ulong FooterPartition { get; private set; }

    public ulong HeaderByteCount { get; private set; }

    public ulong IndexByteCount { get; private set; }

    public uint IndexSID { get; private set; }

    public ulong BodyOffset { get; private set; }

    public uint BodySID { get; private set; }

    public SingleKey OperationalPattern { get; private set; }

    public List<SingleKey> EssenceContainers { get; private set; }

    public override string ToString() { return "Partition (" + PartitionKind + ", " + PartitionStatus + ")"; } // For debugger
    public override string PackString() { return "Partition"; } // For map generation

    public enum Kind
    {
      /// <summary>
      /// Unknown is implicitly 0, so it is also the value of a property that was never assigned.
      /// </summary>
      Unknown,
      Header = 0x02,
      Body = 0x03,
      Footer = 0x04
    }

    public enum Status
    {
      Unknown,
      Open_and_Incomplete = 0x01,
      Closed_and_Incomplete = 0x02,
      Open_and_Complete = 0x03,
      Closed_and_Complete = 0x04
    }
  }
}
