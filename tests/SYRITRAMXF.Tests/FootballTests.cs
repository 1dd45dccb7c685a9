/*
 * Tests the MXF reader and the Football layer over it by building a small MXF file byte by byte,
 * with keys, local-tag sets, a primer and references between sets by instance ID, and then
 * checking the play it yields. WriteMxf writes the file with the helpers above it, and its
 * childKey argument decides whether the play set's child is recognized. One more test parses a
 * single AES3 descriptor value straight from memory.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using Xunit;

namespace SYRITRA.MXF.Tests
{
    public class FootballTests
    {
        /// <summary>
        /// Appends the tail to a fixed 4-byte prefix. Every caller passes 12 tail bytes, which
        /// gives the 16-byte key that klv writes; a shorter key would make f.Write throw.
        /// </summary>
        static byte[] Key(params byte[] tail) { return new byte[] { 0x06, 0x0E, 0x2B, 0x34 }.Concat(tail).ToArray(); }
        static readonly byte[] SportsSet = { 0x02, 0x53, 0x01, 0x0C, 0x0E, 0x13, 0x01, 0x01 };
        /// <summary>
        /// Result is 4 prefix bytes, 8 set bytes, the kind byte and 3 zero bytes, 16 in all, so
        /// sets differ only in their kind byte.
        /// </summary>
        static byte[] Sports(byte kind) { return Key(SportsSet.Concat(new byte[] { kind, 0, 0, 0 }).ToArray()); }
        /// <summary>
        /// Byte i is v shifted right by 8*(n-1-i), so the most significant byte comes first and
        /// bits above n bytes are dropped. For example, BigEndian(0x8001, 2) gives 80 01.
        /// </summary>
        static byte[] BigEndian(ulong v, int n) { return Enumerable.Range(0, n).Select(i => (byte)(v >> (8 * (n - 1 - i)))).ToArray(); }
        /// <summary>
        /// UTF-16 big-endian with no byte-order mark, so "PHI" becomes 6 bytes.
        /// </summary>
        static byte[] Text(string s) { return Encoding.BigEndianUnicode.GetBytes(s); }
        static byte[] Uid(byte b) { return Enumerable.Repeat(b, 16).ToArray(); }
        /// <summary>
        /// Local set item: a 2-byte tag, a 2-byte value length, then the value.
        /// </summary>
        static byte[] Item(int tag, byte[] v) { return BigEndian((ulong)tag, 2).Concat(BigEndian((ulong)v.Length, 2)).Concat(v).ToArray(); }
        static byte[] Set(params byte[][] items) { return items.SelectMany(i => i).ToArray(); }

        // Local tags 8001.. map through the primer to the sports item labels (only their low 8 bytes count).
        static readonly ulong[] Labels = { 0x0E13010101020000, 0x0E13010102030000, 0x0E13010103060000, 0x0E13010102010000,
            0x0E13010103040000, 0x0E13010103110100, 0x0E13010103110300, 0x0E130101030B0000 };

        // shortLengths writes values under 128 bytes with a one-byte BER length and adds a system item
        // control data set (one block, its item lengths in 4 big-endian bytes) after the partition.
        static string WriteMxf(byte[] childKey, bool shortLengths = false)
        {
            string path = Path.GetTempFileName();
            using (var f = File.Create(path))
            {
                // Writes a KLV triplet. The length is a single byte only when shortLengths is set
                // and the value is under 0x80 bytes; otherwise it is 0x83 followed by the length
                // in 3 bytes, so a 6-byte value gets 83 00 00 06.
                Action<byte[], byte[]> klv = (k, v) => { f.Write(k, 0, 16); var l = shortLengths && v.Length < 0x80 ? new[] { (byte)v.Length } : new byte[] { 0x83 }.Concat(BigEndian((ulong)v.Length, 3)).ToArray(); f.Write(l, 0, l.Length); f.Write(v, 0, v.Length); };
                // Value is 88 bytes: 80 zero bytes, then 16 in 8 big-endian bytes.
                klv(Key(0x02, 0x05, 0x01, 0x01, 0x0D, 0x01, 0x02, 0x01, 0x01, 0x02, 0x04, 0x00), new byte[80].Concat(BigEndian(16, 8)).ToArray());
                if (shortLengths)
                    klv(Key(0x02, 0x63, 0x01, 0x01, 0x0D, 0x01, 0x03, 0x01, 0x04, 0x01, 0x06, 0x01), new byte[] { 0x01 }.Concat(BigEndian(2, 4)).Concat(new byte[2]).ToArray());
                // Primer: entry count (8), entry size (18 = 2-byte tag + 8 + 8 label bytes), then
                // one entry per label. Tag 0x8001+i maps to Labels[i], so 0x8008, used for "PHI"
                // below, maps to the last label.
                klv(Key(0x02, 0x05, 0x01, 0x01, 0x0D, 0x01, 0x02, 0x01, 0x01, 0x05, 0x01, 0x00), BigEndian((ulong)Labels.Length, 4).Concat(BigEndian(18, 4))
                    .Concat(Labels.SelectMany((l, i) => BigEndian(0x8001 + (ulong)i, 2).Concat(BigEndian(0x060E2B3401010101, 8)).Concat(BigEndian(l, 8)))).ToArray());
                klv(Sports(0x04), Set(Item(0x3C0A, Uid(1)), Item(0x8008, Text("PHI"))));
                // Item 0x8002 is a batch: a count of 1, an element size of 16, then Uid(3). This
                // links the set to the child written next, whose instance ID is Uid(3).
                klv(Sports(0x05), Set(Item(0x3C0A, Uid(2)), Item(0x8001, Uid(9)), Item(0x8002, BigEndian(1, 4).Concat(BigEndian(16, 4)).Concat(Uid(3)).ToArray()), Item(0x8003, Text("DAL"))));
                klv(childKey, Set(Item(0x3C0A, Uid(3)), Item(0x8006, new byte[] { 3 }), Item(0x8007, new byte[] { 35 })));
                // The test expects MarkIn 1000 and MarkOut 1250, which is 1000 plus 250. Item
                // 0x6101 points at Uid(5), the set written next.
                klv(Key(0x02, 0x53, 0x01, 0x01, 0x0D, 0x01, 0x01, 0x01, 0x01, 0x01, 0x41, 0x00),
                    Set(Item(0x3C0A, Uid(4)), Item(0x0601, BigEndian(1000, 8)), Item(0x0202, BigEndian(250, 8)), Item(0x6101, Uid(5))));
                // Item 0x8004 carries Uid(9), the same value as item 0x8001 of the 0x05 set.
                klv(Sports(0x02), Set(Item(0x3C0A, Uid(5)), Item(0x8004, Uid(9)), Item(0x8005, Text("Sideline"))));
            }
            // The using block has already closed the file, so MxfParser can open it by path.
            return path;
        }

        [Fact]
        public void MxfFileParsesIntoOnePlayWithItsAngle()
        {
            var plays = Football.Parse(MxfParser.Parse(WriteMxf(Sports(0x07))));

            var play = Assert.Single(plays);
            Assert.Equal("DAL Down 3 YTG 0 YardLine 35", play.ToString());
            Assert.Equal("PHI", play.HomeTeam);
            var angle = Assert.Single(play.Angles);
            Assert.Equal("Sideline", angle.View);
            Assert.Equal(1000UL, angle.MarkIn);
            Assert.Equal(1250UL, angle.MarkOut);
        }

        [Fact]
        public void ShortFormLengthsAndAControlDataSetParseAsWell()
        {
            var parsed = MxfParser.Parse(WriteMxf(Sports(0x07), true));

            var play = Assert.Single(Football.Parse(parsed));
            Assert.Equal("DAL Down 3 YTG 0 YardLine 35", play.ToString());
            Assert.Equal(1250UL, Assert.Single(play.Angles).MarkOut);
            Assert.Equal(SystemItemSet.MetadataElementIDEnum.Control, parsed.Packs.OfType<SystemItemSet>().Single().MetadataElementID);
        }

        [Fact]
        public void FrameworkWhoseChildIsNoPlayInfoYieldsNoPlay()
        {
            // The child key is the same kind (0x04) as the home-team set, so the reference from
            // the 0x05 set does not reach a play-info set.
            var parsed = MxfParser.Parse(WriteMxf(Sports(0x04)));

            Assert.Empty(Football.Parse(parsed));
        }

        [Fact]
        public void Aes3DescriptorKeepsItsChannelStatusAndUserData()
        {
            var value = Set(Item(0x3D11, new byte[] { 0x0a, 0xff }), Item(0x3D12, new byte[] { 0x01 }), Item(0x3D13, new byte[] { 0x02, 0x03 }));
            var desc = (AES3PCMDescriptor)AES3PCMDescriptor.Parse(Key(0x02, 0x53, 0x01, 0x01, 0x0D, 0x01, 0x01, 0x01, 0x01, 0x01, 0x47, 0x00), new BinaryReader(new MemoryStream(value)), value.Length);

            // ToString gives the byte count in parentheses, then each byte in lowercase hex.
            Assert.Equal("(2) 0a ff", desc.FixedChannelStatusData.ToString());
            Assert.Equal("(1) 01", desc.UserDataMode.ToString());
            Assert.Equal("(2) 02 03", desc.FixedUserData.ToString());
        }
    }
}
