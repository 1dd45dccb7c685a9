/*
 * Reads a file as a run of KLV triplets and sorts each one into typed pack objects by matching its
 * 16-byte key. ParseFile drives the loop: FindKey scans forward to the next key, GetKeyLength
 * reads the BER length, and the first Is... predicate that matches picks which Parse method
 * receives the reader and the length. Packs the loop keeps go into AllPacks. A metadata set whose
 * InstanceUID was announced as a strong reference by an earlier set becomes that set's child
 * instead of an entry in Packs. A hashtable and the static Pack.CurrentPrimer carry state between
 * iterations, and both are reset at each partition pack, while ByteInfo turns a raw byte array
 * into a printable string.
 */
using System;
using System.IO;
using System.Collections.Generic;

namespace SYRITRA.MXF
{
    /// <summary>
    /// Builds two views of one file: Packs holds the top-level items in the order read, and
    /// AllPacks holds those same items plus the attached children, also in read order.
    /// </summary>
    public class MxfParser
    {
        /// <summary>
        /// Protected, so callers outside the class hierarchy must go through Parse, which throws
        /// away an instance whose walk failed.
        /// </summary>
        protected MxfParser()
        {
        }

        /// <summary>
        /// Returns null rather than throwing when the file cannot be opened or any step of the walk
        /// throws, because ParseFile catches every exception and reports only a bool. A file that
        /// holds no recognisable key still gives an empty parser, not null.
        /// </summary>
        public static MxfParser Parse(string file)
        {
            MxfParser mxf = new MxfParser();
            if (!mxf.ParseFile(file))
            {
                mxf = null;
            }
            return mxf;
        }

        /// <summary>
        /// Returns the collection of top-level packs present in the MXF file.
        /// </summary>
        public List<Pack> Packs
        {
            get
            {
                return _packs;
            }
        }

        /// <summary>
        /// Returns the collection of all packs present in the MXF file.
        /// </summary>
        public List<Pack> AllPacks
        {
            get
            {
                return _all_packs;
            }
        }

        /// <summary>
        /// Top-level packs; a metadata set or index table segment whose InstanceUID was found in
        /// _hash is left out of this list.
        /// </summary>
        protected List<Pack> _packs = new List<Pack>();
        /// <summary>
        /// Maps each SingleKey in a metadata set's _SYRITRA_StrongReferences to that set, so a
        /// later set whose InstanceUID equals the key can be hung under it. Matching depends on how
        /// SingleKey implements Equals and GetHashCode, since Hashtable relies on both.
        /// </summary>
        protected System.Collections.Hashtable _hash = new System.Collections.Hashtable();
        /// <summary>
        /// Every pack the loop keeps, children included, in the order read.
        /// </summary>
        protected List<Pack> _all_packs = new List<Pack>();


        /// <summary>
        /// Walks the file one KLV triplet at a time until FindKey returns an empty array or a
        /// random index pack is read. The next FindKey starts wherever the chosen Parse method left
        /// the reader. Any exception, including adding a key that is already in _hash, leaves
        /// result false, so Parse returns null.
        /// </summary>
        protected bool ParseFile(string file)
        {
            bool result = false;
            BinaryReader reader = null;

            try
            {
                reader = new BinaryReader(File.OpenRead(file));
                byte[] key;
                while ((key = FindKey(reader)).Length > 0)
                {
                    // On success the reader is left at the first value byte, which is where each
                    // Parse method starts.
                    long length = GetKeyLength(reader);

                    // A length that would run past the end skips dispatch, and scanning resumes
                    // from just after the length bytes. Example: position 100, length 50 and
                    // stream length 140 give 150 > 140, so no parser sees this triplet.
                    if (reader.BaseStream.Position + length <= reader.BaseStream.Length)
                    {
                        // Branch order matters where the predicates overlap: IsDVContainer and
                        // IsMpegContainer both accept keys that IsEssenceElement also accepts.
                        if (IsPartition(key))
                        {
                            Partition partition = Partition.Parse(key, reader, length);
                            _packs.Add(partition);
                            _all_packs.Add(partition);

                            // clear the UID lookup table
                            _hash.Clear();
                            // Pack.CurrentPrimer is static, so it is shared by every MxfParser;
                            // within this walk it stays null until a primer follows this
                            // partition.
                            Pack.CurrentPrimer = null;
                        }
                        else if (IsPrimer(key))
                        {
                            Primer primer;
                            _packs.Add(primer = Primer.Parse(key, reader, length));
                            // Packs parsed after this point, until the next partition, can reach
                            // this primer through the shared static.
                            Pack.CurrentPrimer = primer;
                            _all_packs.Add(Pack.CurrentPrimer);
                        }
                        else if (IsStructuralMetaData(key))
                        {
                            // A null result drops the set entirely: it is neither listed nor able
                            // to receive children.
                            StructuralMetaDataPack smdp = StructuralMetaDataPack.Parse(key, reader, length);
                            if (smdp != null)
                            {
                                // The parent lookup sees only references registered by sets read
                                // earlier, so a set placed in the file before the set that
                                // references it stays top-level. Example: if set A lists key K
                                // among its strong references and set B with InstanceUID K comes
                                // later, B becomes A's child and is absent from Packs.
                                if (_hash.Contains(smdp.InstanceUID))
                                {
                                    (_hash[smdp.InstanceUID] as Pack)._SYRITRA_Children.Add(smdp); // inefficient
                                    smdp._SYRITRA_Parent = _hash[smdp.InstanceUID] as Pack;
                                }
                                else
                                {
                                    _packs.Add(smdp);
                                }
                                _all_packs.Add(smdp);

                                // Registered after the parent lookup, so a set cannot become its
                                // own parent. A second registration of the same key throws and
                                // fails the whole parse.
                                foreach (SingleKey skey in smdp._SYRITRA_StrongReferences)
                                {
                                    _hash.Add(skey, smdp);
                                }
                            }
                        }
                        else if (IsUnknownMetaData(key))
                        {
                            // Keys that reach this branch share bytes 0 to 7. The inner sports
                            // checks also share bytes 8 to 11 and differ at byte 12. A key that
                            // none of them takes falls to the generic parser.
                            UnknownStructuralMetaData usmdp = null;

                            if (IsSportsEventMetaData(key))
                            {
                                usmdp = SportsEvent.Parse(key, reader, length);
                            }
                            else if (IsUnknownMetaData1(key))
                            {
                                // skipped
                            }
                            else if (IsSportsPlayMetaData(key))
                            {
                                usmdp = PlayFramework.Parse(key, reader, length);
                            }
                            else if (IsGameInfo(key))
                            {
                                usmdp = GameInfo.Parse(key, reader, length);
                            }
                            else if (IsPlayInfo(key))
                            {
                                usmdp = PlayInfo.Parse(key, reader, length);
                            }
                            else
                            {
                                usmdp = UnknownStructuralMetaData.Parse(key, reader, length); // a totally unknown structural metadata set
                            }

                            // Same parent-or-top-level handling and reference registration as for
                            // structural metadata sets.
                            if (usmdp != null)
                            {
                                if (_hash.Contains(usmdp.InstanceUID))
                                {
                                    (_hash[usmdp.InstanceUID] as Pack)._SYRITRA_Children.Add(usmdp); // inefficient
                                    usmdp._SYRITRA_Parent = _hash[usmdp.InstanceUID] as Pack;
                                }
                                else
                                {
                                    _packs.Add(usmdp);
                                }
                                _all_packs.Add(usmdp);

                                foreach (SingleKey skey in usmdp._SYRITRA_StrongReferences)
                                {
                                    _hash.Add(skey, usmdp);
                                }
                            }
                        }
                        else if (IsDVContainer(key))
                        {
                            // Tested ahead of IsEssenceElement because a key with byte 12 equal to
                            // 0x18 satisfies both predicates; such keys become DVContainer here.
                            Pack dvcp = DVContainer.Parse(key, reader, length);
                            _packs.Add(dvcp);
                            _all_packs.Add(dvcp);
                        }
                        else if (IsMpegContainer(key))
                        {
                            // IsMpegContainer is IsEssenceElement plus a check on byte 14, so this
                            // branch must stay ahead of the general essence element branch or it
                            // would never be reached.
                            Pack mpcp = MpegContainer.Parse(key, reader, length);
                            _packs.Add(mpcp);
                            _all_packs.Add(mpcp);
                        }
                        else if (IsEssenceElement(key))
                        {
                            Pack eep = EssenceElement.Parse(key, reader, length);
                            _packs.Add(eep);
                            _all_packs.Add(eep);
                        }
                        else if (IsKLVFiller(key))
                        {
                            // The two filler predicates differ only at byte 7, so their branches
                            // never overlap.
                            Pack kvfp = KLVFiller.Parse(key, reader, length);
                            _packs.Add(kvfp);
                            _all_packs.Add(kvfp);
                        }
                        else if (IsFiller(key))
                        {
                            Pack fp = Filler.Parse(key, reader, length);
                            _packs.Add(fp);
                            _all_packs.Add(fp);
                        }
                        else if (IsIndexTableSegment(key))
                        {
                            // The segment can be attached below an earlier metadata set, but it
                            // registers no references of its own for later packs.
                            IndexTableSegment itsp = IndexTableSegment.Parse(key, reader, length);

                            if (_hash.Contains(itsp.InstanceUID))
                            {
                                (_hash[itsp.InstanceUID] as Pack)._SYRITRA_Children.Add(itsp); // inefficient
                                itsp._SYRITRA_Parent = _hash[itsp.InstanceUID] as Pack;
                            }
                            else
                            {
                                _packs.Add(itsp);
                            }
                            _all_packs.Add(itsp);
                        }
                        else if (IsRandomIndexPack(key))
                        {
                            RandomIndexPack ripp = RandomIndexPack.Parse(key, reader, length);
                            _packs.Add(ripp);
                            _all_packs.Add(ripp);
                            break; // RandomIndexPack is usually the end of the mxf file
                        }

                        else if (IsClass13Registration(key))
                        {
                            Pack class13 = Class13.Parse(key, reader, length);
                            _packs.Add(class13);
                            _all_packs.Add(class13);
                        }
                        else if (IsClass14Registration(key))
                        {
                            Pack class14 = Class14.Parse(key, reader, length);
                            _packs.Add(class14);
                            _all_packs.Add(class14);
                        }
                        else if (IsSystemMetadata(key))
                        {
                            Pack systmd = SystemMetadata.Parse(key, reader, length);
                            _packs.Add(systmd);
                            _all_packs.Add(systmd);
                        }
                        else if (IsSystemItemSet(key))
                        {
                            Pack sis = SystemItemSet.Parse(key, reader, length);
                            _packs.Add(sis);
                            _all_packs.Add(sis);
                        }
                        else
                        {
                            // Keys that match no predicate are still kept, as UnknownData, rather
                            // than skipped.
                            Pack unknown = UnknownData.Parse(key, reader, length);
                            _packs.Add(unknown);
                            _all_packs.Add(unknown);
                        }
                    }
                }
                // Reached when FindKey runs out of keys or after a random index pack; both count
                // as success.
                result = true;
            }
            catch (System.IO.IOException) { }
            catch (Exception) { }
            finally
            {
                // Closing the BinaryReader also closes the FileStream from File.OpenRead, on
                // success and on failure alike.
                if (reader != null) reader.Close();
            }
            return result;
        }

        /// <summary>
        /// Scans forward one byte at a time for the four bytes named UL and returns the 16-byte key
        /// that starts there, or an empty array when none is found. Each miss reads four bytes and
        /// steps back three, a net advance of one byte. A hit steps back four, so the key read
        /// includes the prefix. Example: a hit at offset 10 leaves position 10, then 16 bytes are
        /// read and position becomes 26.
        /// </summary>
        protected byte[] FindKey(BinaryReader reader)
        {
            const UInt32 UL = 0x060E2B34;
            UInt32 key = 0;

            // The strict comparison needs at least 17 bytes left before each probe, so a key lying
            // in the last 16 bytes of the stream is never returned.
            while (reader.BaseStream.Position + 16 < reader.BaseStream.Length)
            {
                // ReadUInt32 assembles the bytes little-endian; the comparison with UL uses the
                // value returned by Utilities.Swap32.
                key = Utilities.Swap32(reader.ReadUInt32());
                if (UL == key)
                {
                    reader.BaseStream.Position -= 4;
                    break;
                }
                reader.BaseStream.Position -= 3;
            }

            // Rechecks the room after the loop, because the loop can also end by running out of
            // stream, with key still zero or holding the last non-matching value.
            if (UL == key && reader.BaseStream.Position + 16 < reader.BaseStream.Length)
            {
                return reader.ReadBytes(16);
            }
            else
            {
                // An empty array is the signal that ParseFile's loop tests for through Length.
                return new byte[0];
            }
        }

        /// <summary>
        /// Reads a BER length. A first byte under 0x80 is the length itself (short form);
        /// otherwise its low 7 bits give the count of big-endian bytes that follow. For example,
        /// 0x83 00 01 00 has 3 bytes, i runs 5..7 with shifts 16, 8, 0, and the result is 256.
        /// </summary>
        protected long GetKeyLength(BinaryReader reader)
        {
            // Returns 0 in three cases: the stream is already at its end, the first byte is 0x80
            // (no count bytes follow), or fewer count bytes remain than announced. In the last
            // case the count bytes are not consumed.
            long len = 0;
            if (reader.BaseStream.Position < reader.BaseStream.Length)
            {
                byte first = reader.ReadByte();
                if ((first & 0x80) > 0)
                {
                    int bytes = first & 0x7F;

                    // Strict comparison: the announced count bytes plus at least one further byte
                    // must remain.
                    if (reader.BaseStream.Position + bytes < reader.BaseStream.Length)
                    {
                        // Starting i at 8 - bytes gives the first byte read the highest shift,
                        // (bytes - 1) * 8, so bytes are assembled most significant first.
                        for (int i = 8 - bytes; i < 8; i++)
                        {
                            len += (long)(reader.ReadByte()) << (((7 - i) * 8));
                        }
                    }
                }
                else
                {
                    // Short form: values 0 to 127 are the length directly.
                    len = first;
                }
            }
            return len;
        }

        /// <summary>
        /// Returns true if the key is a Header, Body or Footer partition pack.
        /// </summary>
        public static bool IsPartition(byte[] key)
        {
            // Byte 13 may take three values and byte 14 four, so twelve distinct keys match when
            // the fixed bytes agree.
            if (16 == key.Length &&
                0x06 == key[0] && 0x0E == key[1] && 0x2B == key[2] &&
                0x34 == key[3] && 0x02 == key[4] && 0x05 == key[5] &&
                0x01 == key[6] && 0x01 == key[7] && 0x0D == key[8] &&
                0x01 == key[9] && 0x02 == key[10] && 0x01 == key[11] &&
                0x01 == key[12] && (0x02 == key[13] || 0x03 == key[13] || 0x04 == key[13]) &&
                (0x01 <= key[14] && key[14] <= 0x04) && 0x00 == key[15])
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Returns true if the key is a primer pack.
        /// </summary>
        public static bool IsPrimer(byte[] key)
        {
            // Byte 14 is not checked, so any value there is accepted.
            return (16 == key.Length &&
                0x06 == key[0] && 0x0E == key[1] && 0x2B == key[2] 
                && 0x34 == key[3] && 0x02 == key[4] && 0x05 == key[5] 
                && 0x01 == key[6] && 0x01 == key[7] && 0x0D == key[8] 
                && 0x01 == key[9] && 0x02 == key[10] && 0x01 == key[11] 
                && 0x01 == key[12] && 0x05 == key[13] && 0x00 == key[15]);
        }

        /// <summary>
        /// Returns true if the key is a structural meta data pack.
        /// </summary>
        public static bool IsStructuralMetaData(byte[] key)
        {
            // Only bytes 0 to 12 are fixed. Every key sharing this prefix that reaches this test
            // goes to StructuralMetaDataPack.Parse, whatever bytes 13 to 15 hold.
            return (16 == key.Length &&
                0x06 == key[0] && 0x0E == key[1] && 0x2B == key[2] 
                && 0x34 == key[3] && 0x02 == key[4] && 0x53 == key[5] 
                && 0x01 == key[6] && 0x01 == key[7] && 0x0D == key[8] 
                && 0x01 == key[9] && 0x01 == key[10] && 0x01 == key[11] 
                && 0x01 == key[12]);
        }

        /// <summary>
        /// Returns true if the key is a DV container.
        /// </summary>
        public static bool IsDVContainer(byte[] key)
        {
            // Byte 7 and bytes 13 to 15 are not checked.
            return (16 == key.Length &&
                0x06 == key[0] && 0x0E == key[1] && 0x2B == key[2] 
                && 0x34 == key[3] && 0x01 == key[4] && 0x02 == key[5] 
                && 0x01 == key[6] && 0x0D == key[8] && 0x01 == key[9] 
                && 0x03 == key[10] && 0x01 == key[11] && 0x18 == key[12]);
        }

        /// <summary>
        /// Returns true if the key is a MPEG container.
        /// </summary>
        public static bool IsMpegContainer(byte[] key)
        {
            // Adds a test for 0x05, 0x06 or 0x07 at byte 14 on top of IsEssenceElement, so every
            // key it accepts is also an essence element key.
            return (IsEssenceElement(key) && (0x05 == key[14] || 0x06 == key[14] || 0x07 == key[14]));
        }

        /// <summary>
        /// Returns true if the key is a essence element.
        /// </summary>
        public static bool IsEssenceElement(byte[] key)
        {
            // Byte 7 and bytes 13 to 15 are unchecked; the two range tests on byte 12 accept seven
            // values in total.
            return (16 == key.Length &&
                0x06 == key[0] && 0x0E == key[1] && 0x2B == key[2] 
                && 0x34 == key[3] && 0x01 == key[4] && 0x02 == key[5] 
                && 0x01 == key[6] && 0x0D == key[8] && 0x01 == key[9] 
                && 0x03 == key[10] && 0x01 == key[11] &&
                ((0x05 <= key[12] && key[12] <= 0x07) ||               // DV essence: 0x05, 0x06, 0x07
                (0x15 <= key[12] && key[12] <= 0x18)                   // MPEG essence: 0x15 - 0x18
                ));
        }

        /// <summary>
        /// Returns true if the key is a index table segment.
        /// </summary>
        public static bool IsIndexTableSegment(byte[] key)
        {
            // All sixteen bytes are fixed, so exactly one key matches.
            return (16 == key.Length &&
                0x06 == key[0] && 0x0E == key[1] 
                && 0x2B == key[2] && 0x34 == key[3] 
                && 0x02 == key[4] && 0x53 == key[5] 
                && 0x01 == key[6] && 0x01 == key[7] 
                && 0x0D == key[8] && 0x01 == key[9] 
                && 0x02 == key[10] && 0x01 == key[11] 
                && 0x01 == key[12] && 0x10 == key[13] 
                && 0x01 == key[14] && 0x00 == key[15]);
        }

        /// <summary>
        /// Returns true if the key is the random index pack.
        /// </summary>
        public static bool IsRandomIndexPack(byte[] key)
        {
            // Byte 15 is not checked.
            return (16 == key.Length &&
                0x06 == key[0] && 0x0E == key[1] 
                && 0x2B == key[2] && 0x34 == key[3] 
                && 0x02 == key[4] && 0x05 == key[5] 
                && 0x01 == key[6] && 0x01 == key[7] 
                && 0x0D == key[8] && 0x01 == key[9] 
                && 0x02 == key[10] && 0x01 == key[11] 
                && 0x01 == key[12] && 0x11 == key[13] 
                && 0x01 == key[14]);
        }

        /// <summary>
        /// Returns true if the key is a KLVFill key.
        /// </summary>
        public static bool IsKLVFiller(byte[] key)
        {
            // All sixteen bytes are fixed, and the key equals the IsFiller key except at byte 7.
            return (16 == key.Length &&
                0x06 == key[0] && 0x0E == key[1] 
                && 0x2B == key[2] && 0x34 == key[3] 
                && 0x01 == key[4] && 0x01 == key[5] 
                && 0x01 == key[6] && 0x02 == key[7] 
                && 0x03 == key[8] && 0x01 == key[9] 
                && 0x02 == key[10] && 0x10 == key[11] 
                && 0x01 == key[12] && 0x00 == key[13] 
                && 0x00 == key[14] && 0x00 == key[15]);
        }

        /// <summary>
        /// Returns true if the key is a Filler key.
        /// </summary>
        public static bool IsFiller(byte[] key)
        {
            return (16 == key.Length &&
                0x06 == key[0] && 0x0E == key[1] 
                && 0x2B == key[2] && 0x34 == key[3] 
                && 0x01 == key[4] && 0x01 == key[5] 
                && 0x01 == key[6] && 0x01 == key[7] 
                && 0x03 == key[8] && 0x01 == key[9] 
                && 0x02 == key[10] && 0x10 == key[11] 
                && 0x01 == key[12] && 0x00 == key[13] 
                && 0x00 == key[14] && 0x00 == key[15]);
        }

        /// <summary>
        /// Returns true if the key is a Class 13 Registration header key.
        /// </summary>
        public static bool IsClass13Registration(byte[] key)
        {
            // Byte 9 is unchecked and byte 7 may take six values; bytes 10 to 15 must all be zero.
            if (16 == key.Length &&
                0x06 == key[0] && 0x0E == key[1] &&
                0x2B == key[2] && 0x34 == key[3] &&
                0x01 == key[4] && 0x01 == key[5] &&
                0x01 == key[6] && 
                (0x01 == key[7] || 0x05 == key[7] || 0x07 == key[7] || 0x09 == key[7] || 0x0A == key[7] || 0x0C == key[7]) &&
                0x0D == key[8] && 0x00 == key[10] &&
                0x00 == key[11] && 0x00 == key[12] &&
                0x00 == key[13] && 0x00 == key[14] &&
                0x00 == key[15])
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Returns true if the key is a Class 14 Registration header key.
        /// </summary>
        public static bool IsClass14Registration(byte[] key)
        {
            // Only bytes 0 to 6 and byte 8 are tested. Any key with that prefix and 0x0E at byte 8
            // lands in Class14, because no earlier branch in ParseFile accepts such a key.
            return (16 == key.Length &&
                0x06 == key[0] && 0x0E == key[1] &&
                0x2B == key[2] && 0x34 == key[3] &&
                0x01 == key[4] && 0x01 == key[5] &&
                0x01 == key[6] && 0x0E == key[8]);
        }

        /// <summary>
        /// Returns true if the key is a Unknown MetaData key.
        /// </summary>
        public static bool IsUnknownMetaData(byte[] key)
        {
            // Tests only bytes 0 to 7, so it accepts every key the four sports predicates below
            // accept, which is why ParseFile calls them only inside this branch.
            return (16 == key.Length &&
                0x06 == key[0] && 0x0E == key[1] 
                && 0x2B == key[2] && 0x34 == key[3] 
                && 0x02 == key[4] && 0x53 == key[5] 
                && 0x01 == key[6] && 0x0C == key[7]);
        }

        /// <summary>
        /// Returns true if the key is a Unknown MetaData key.
        /// </summary>
        public static bool IsUnknownMetaData1(byte[] key)
        {
            // All sixteen bytes are fixed, so exactly one key matches.
            return (16 == key.Length &&
                0x06 == key[0] && 0x0E == key[1] &&
                0x2B == key[2] && 0x34 == key[3] &&
                0x02 == key[4] && 0x53 == key[5] &&
                0x01 == key[6] && 0x01 == key[7] &&
                0x0D == key[8] && 0x01 == key[9] &&
                0x01 == key[10] && 0x01 == key[11] &&
                0x01 == key[12] && 0x01 == key[13] &&
                0x41 == key[14] && 0x00 == key[15]);
        }

        /// <summary>
        /// Returns true if the key is the System Metadata pack key.
        /// </summary>
        public static bool IsSystemMetadata(byte[] key)
        {           
            // All sixteen bytes are fixed. The 0x03 at byte 10 keeps this key apart from the
            // partition, primer and random index keys, which have 0x02 there.
            return (16 == key.Length &&
                0x06 == key[0] && 0x0E == key[1] && 
                0x2B == key[2] && 0x34 == key[3] &&
                0x02 == key[4] && 0x05 == key[5] &&
                0x01 == key[6] && 0x01 == key[7] &&
                0x0D == key[8] && 0x01 == key[9] &&
                0x03 == key[10] && 0x01 == key[11] &&
                0x04 == key[12] && 0x01 == key[13] && 
                0x01 == key[14] && 0x00 == key[15]);
        }

        /// <summary>
        /// Returns true if the key is a System Item set
        /// </summary>
        public static bool IsSystemItemSet(byte[] key)
        {
            // Byte 5 selects between two forms. With 0x43, byte 15 must be 0x00 or 0x02 to 0x05
            // and byte 14 is free; with 0x63, byte 14 must be 0x06 and byte 15 is free.
            return (16 == key.Length && 
                0x06 == key[0] && 0x0E == key[1] && 
                0x2B == key[2] && 0x34 == key[3] && 
                0x02 == key[4] && 0x01 == key[6] && 
                0x01 == key[7] && 0x0D == key[8] && 
                0x01 == key[9] && 0x03 == key[10] && 
                0x01 == key[11] && 0x04 == key[12] && 
                0x01 == key[13] &&

                ((0x43 == key[5] && ((0x02 <= key[15] && key[15] <= 0x05) || 0x00 == key[15])) || 
                (0x63 == key[5] && 0x06 == key[14])));
        }
        /// <summary>
        /// Returns true if the key is a GameInfo Set
        /// </summary>
        public static bool IsGameInfo(byte[] key)
        {
            // The four sports predicates share bytes 0 to 11; this one requires 0x04 at byte 12
            // and zeros after it.
            return (16 == key.Length &&
                0x06 == key[0] && 0x0E == key[1] && 
                0x2B == key[2] && 0x34 == key[3] && 
                0x02 == key[4] && 0x53 == key[5] && 
                0x01 == key[6] && 0x0c == key[7] && 
                0x0E == key[8] && 0x13 == key[9] && 
                0x01 == key[10] && 0x01 == key[11] && 
                0x04 == key[12] && key[13] == 0x00 && key[14] == 0x00 && key[15] == 0x00);
        }

        /// <summary>
        /// Returns true if the key is a PlayInfo Set
        /// </summary>
        public static bool IsPlayInfo(byte[] key)
        {
            // Requires 0x07 at byte 12 and zeros after it.
            return (16 == key.Length &&
                0x06 == key[0] && 0x0E == key[1] && 
                0x2B == key[2] && 0x34 == key[3] && 
                0x02 == key[4] && 0x53 == key[5] && 
                0x01 == key[6] && 0x0c == key[7] && 
                0x0E == key[8] && 0x13 == key[9] && 
                0x01 == key[10] && 0x01 == key[11] && 
                0x07 == key[12] && key[13] == 0x00 && key[14] == 0x00 && key[15] == 0x00);
        }
	
        /// <summary>
        /// Returns true if the key is a PlayFrame Set
        /// </summary>
        public static bool IsSportsPlayMetaData(byte[] key)
        {
            // Requires 0x05 at byte 12; unlike the other three sports predicates, it leaves byte
            // 15 unchecked.
            return (16 == key.Length &&
                0x06 == key[0] && 0x0E == key[1] && 
                0x2B == key[2] && 0x34 == key[3] && 
                0x02 == key[4] && 0x53 == key[5] && 
                0x01 == key[6] && 0x0c == key[7] && 
                0x0E == key[8] && 0x13 == key[9] && 
                0x01 == key[10] && 0x01 == key[11] && 
                0x05 == key[12] && key[13] == 0x00 && key[14] == 0x00);
        }

        /// <summary>
        /// Returns true if the key is a Sports Event Set
        /// </summary>
        public static bool IsSportsEventMetaData(byte[] key)
        {
            // Requires 0x02 at byte 12. ParseFile tests it first within the unknown metadata
            // branch, but the byte 12 values keep all four sports predicates apart.
            return (16 == key.Length &&
                0x06 == key[0] && 0x0E == key[1] && 
                0x2B == key[2] && 0x34 == key[3] && 
                0x02 == key[4] && 0x53 == key[5] && 
                0x01 == key[6] && 0x0c == key[7] && 
                0x0E == key[8] && 0x13 == key[9] && 
                0x01 == key[10] && 0x01 == key[11] && 
                0x02 == key[12] && key[13] == 0x00 && key[14] == 0x00 && key[15] == 0x00);
        }
    }

    /// <summary>
    /// Wraps a byte array and builds its display string once in the constructor, so later changes
    /// to the array show through the indexer but not through ToString.
    /// </summary>
    public class ByteInfo
    {
        public ByteInfo(byte[] info)
        {
            _info = info;

            // Example: a 3-byte array starts the string with "(3) ".
            _string = "(" + _info.Length + ") ";

            // Text form is used only for a non-empty, even-length array in which every pair is a
            // zero byte followed by a printable ASCII byte (32 to 126).
            bool allAscii = _info.Length > 0 && 0 == _info.Length % 2;
            for (int i = 0; allAscii && i < info.Length; i += 2)
            {
                // The loop stops at the first failing pair because allAscii is part of its
                // condition.
                allAscii = (0 == _info[i] && (32 <= _info[i + 1] && _info[i + 1] <= 126));
            }

            if (allAscii)
            {
                for (int i = 0; i < _info.Length; i += 2)
                {
                    // Only the second byte of each pair is used. Example: 00 41 00 42 gives "(4)
                    // AB".
                    _string += Convert.ToChar(_info[i + 1]).ToString();
                }
            }
            else
            {
                for (int i = 0; i < _info.Length; i++)
                {
                    // Each byte becomes two lowercase hex digits, separated by single spaces with
                    // no trailing space. Example: 0A FF gives "(2) 0a ff", and an empty array
                    // gives just "(0) ".
                    _string += _info[i].ToString("x").PadLeft(2, '0') + (i < _info.Length - 1 ? " " : "");
                }
            }
        }

        /// <summary>
        /// Reads straight from the wrapped array, so an index outside 0 to Length - 1 throws
        /// IndexOutOfRangeException.
        /// </summary>
        public byte this[int index]
        {
            get
            {
                return _info[index];
            }
        }

        public override string ToString()
        {
            return  _string;
        }

        /// <summary>
        /// One shared instance over a zero-length array, whose ToString is "(0) ".
        /// </summary>
        public static ByteInfo Empty
        {
            get
            {
                return _empty;
            }
        }

        /// <summary>
        /// The array passed to the constructor itself, not a copy.
        /// </summary>
        private byte[] _info;
        private static ByteInfo _empty = new ByteInfo(new byte[0]);
        /// <summary>
        /// The constructor overwrites this starting value before it finishes.
        /// </summary>
        private string _string = "";
    }
}
