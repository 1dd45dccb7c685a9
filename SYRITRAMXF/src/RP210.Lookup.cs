/*
 * Maps a 16-byte label to a readable name through a fixed table. Lookup first tries an exact match
 * in _labels_list; failing that, it finds a registered label with the same Low value in
 * _registry_value_list, compares the first seven bytes, and returns the stored name with the key's
 * byte at index 7 appended as a version. _registry_value_list is filled from _labels_list.Keys by
 * index, so it relies on _labels_list being initialised first, which C# guarantees for static
 * field initialisers in textual order. Because the list is sorted with SingleKey.Comparer, index
 * order is sort order rather than declaration order, and the 28 indices must match the table's 28
 * entries.
 */
using System.IO;
using System.Runtime.InteropServices;
using System.Collections.Generic;
using System.Linq;

namespace SYRITRA.MXF
{
    /// <summary>
    /// SMPTE Registry for Universal Label
    /// </summary>
    public partial class RP210
    {
        #region Interop

        /// <summary>
        /// Compare memory
        /// </summary>
        /// <param name="b1">mem pointer one</param>
        /// <param name="b2">mem pointer two</param>
        /// <param name="count">number of bytes to compare</param>
        /// <returns></returns>
        [DllImport("msvcrt.dll", EntryPoint = "memcmp", CallingConvention = CallingConvention.Cdecl)]
        static extern int memcmp(byte[] b1, byte[] b2, int count);

        #endregion // Interop

        #region Static Members

        /// <summary>
        /// Perform a lookup based on a SingleKey
        /// </summary>
        /// <param name="key">key to lookup</param>
        /// <returns></returns>
        public static string Lookup(SingleKey key)
        {
            //
            // if the key exists in the table, return it as is
            //
            if (_labels_list.ContainsKey(key))
                return _labels_list[key];
            //
            // if the low value of the uid is found, determine
            // if the reference is a match
            //
            else if (_registry_value_list.ContainsKey(key.Low)
                && _registry_value_list[key.Low].Bytes.Take(7).SequenceEqual(key.Bytes.Take(7)))
            {
                // Reached when a key shares its Low value and its first seven bytes with a
                // registered label but is not itself in the table, so in this path byte 7 is the
                // only one checked as possibly different. The result is the registered label's
                // name followed by " ver. " and key[7]; a key that differs from the Preface entry
                // only at index 7 yields "Preface ver. " followed by that byte.
                return _labels_list[_registry_value_list[key.Low]] + " ver. " + key[7];
            }
            // An unknown key, or one whose Low value matches but whose first seven bytes differ,
            // gives an empty string rather than null.
            return "";
        }

        #endregion

        #region Private Members

        /// <summary>
        /// SMPTE RP210 label list
        /// </summary>
        private static SortedList<SingleKey, string> _labels_list = 
            new SortedList<SingleKey, string>(SingleKey.Comparer)
        {
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x01, 0x00, 0x00 }),
                "Structural Metadata Data"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x04, 0x00, 0x00 }),
                "Structural Metadata (StructuralComponents) [DataDefinition smpte-ul]"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x10, 0x00, 0x00 }),
                "Preface"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x30, 0x00, 0x00 }),
                "Identification"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x18, 0x00, 0x00 }),
                "ContentStorage"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x23, 0x00, 0x00 }),
               "EssenceContainerData"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x36, 0x00, 0x00 }),
                "GenericPackage"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x37, 0x00, 0x00 }),
                "SourcePackage"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x3B, 0x00, 0x00 }),
                "GenericTrack"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x39, 0x00, 0x00 }),
                "EventTrack"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x3A, 0x00, 0x00 }),
                "StaticTrack"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01,
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x41, 0x00, 0x00 }),
                "DMSegment"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x45, 0x00, 0x00 }),
                "DMSourceClip"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x3E, 0x00, 0x00 }),
                "SourceClip"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x14, 0x00, 0x00 }),
                "TimeCodeComponent"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01,
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x0f, 0x00, 0x00 }),
                "Sequence"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x25, 0x00, 0x00 }),
                "FileDescriptor [Essence Descriptor]"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x27, 0x00, 0x00 }),
                "GenericPictureEssenceDescriptor"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x28, 0x00, 0x00 }),
                "CDCIPictureEssenceDescriptor"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x29, 0x00, 0x00 }),
                "RGBAPictureEssenceDescriptor"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x42, 0x00, 0x00 }),
                "GenericSoundEssenceDescriptor"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01,
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x43, 0x00, 0x00 }),
                "GenericDataEssenceDescriptor"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x44, 0x00, 0x00 }),
                "MultipleDescriptor"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x32, 0x00, 0x00 }),
                "NetworkLocator"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x33, 0x00, 0x00 }),
                "TextLocator"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x51, 0x00, 0x00 }),
                "MPEGPictureEssenceDescriptor"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x48, 0x00, 0x00 }),
                "WaveAudioDescriptor"
            },
            {
                SingleKey.Create(new byte [] {
                    0x06, 0x0e, 0x2b, 0x34, 0x02, 0x05, 0x01, 0x01, 
                    0x0d, 0x01, 0x02, 0x01, 0x01, 0x47, 0x00, 0x00 }),
                "AES3PCMDescriptor"
            },

        };

        /// <summary>
        /// Table for quick lookup on low values
        /// </summary>
        private static SortedList<ulong, SingleKey> _registry_value_list =
            new SortedList<ulong, SingleKey>()
            {
                { _labels_list.Keys[0].Low, _labels_list.Keys[0] },
                { _labels_list.Keys[1].Low, _labels_list.Keys[1] },
                { _labels_list.Keys[2].Low, _labels_list.Keys[2] },
                { _labels_list.Keys[3].Low, _labels_list.Keys[3] },
                { _labels_list.Keys[4].Low, _labels_list.Keys[4] },
                { _labels_list.Keys[5].Low, _labels_list.Keys[5] },
                { _labels_list.Keys[6].Low, _labels_list.Keys[6] },
                { _labels_list.Keys[7].Low, _labels_list.Keys[7] },
                { _labels_list.Keys[8].Low, _labels_list.Keys[8] },
                { _labels_list.Keys[9].Low, _labels_list.Keys[9] },
                { _labels_list.Keys[10].Low, _labels_list.Keys[10] },
                { _labels_list.Keys[11].Low, _labels_list.Keys[11] },
                { _labels_list.Keys[12].Low, _labels_list.Keys[12] },
                { _labels_list.Keys[13].Low, _labels_list.Keys[13] },
                { _labels_list.Keys[14].Low, _labels_list.Keys[14] },
                { _labels_list.Keys[15].Low, _labels_list.Keys[15] },
                { _labels_list.Keys[16].Low, _labels_list.Keys[16] },
                { _labels_list.Keys[17].Low, _labels_list.Keys[17] },
                { _labels_list.Keys[18].Low, _labels_list.Keys[18] },
                { _labels_list.Keys[19].Low, _labels_list.Keys[19] },
                { _labels_list.Keys[20].Low, _labels_list.Keys[20] },
                { _labels_list.Keys[21].Low, _labels_list.Keys[21] },
                { _labels_list.Keys[22].Low, _labels_list.Keys[22] },
                { _labels_list.Keys[23].Low, _labels_list.Keys[23] },
                { _labels_list.Keys[24].Low, _labels_list.Keys[24] },
                { _labels_list.Keys[25].Low, _labels_list.Keys[25] },
                { _labels_list.Keys[26].Low, _labels_list.Keys[26] },
                { _labels_list.Keys[27].Low, _labels_list.Keys[27] },
            };

        #endregion // Private Members
    }
}
