/*
 * Turns a SingleKey into a readable label using two static tables: one for exact keys, and one
 * indexed by the key's Low value that matches keys differing only in the version byte. Both tables
 * start null, so they must be filled before Lookup is called. A key found in neither table yields
 * an empty string.
 */
using System;

namespace SYRITRA.MXF
{
    public
    partial class
    RP224
    {
        private static System.Collections.Generic.SortedList<SingleKey, String> _labels_list = null;
        private static System.Collections.Generic.SortedList<UInt64, SingleKey> _registry_value_list = null;

        [System.Runtime.InteropServices.DllImport("msvcrt.dll", CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
        static extern int memcmp(byte[] b1, byte[] b2, int count);

        public static String Lookup(SingleKey key)
        {
            if (_labels_list.ContainsKey(key))
            {
                return _labels_list[key];
            }
            //Not exact matching, try the version independent form
            else if (_registry_value_list.ContainsKey(key.Low) &&
                    System.Linq.Enumerable.SequenceEqual(System.Linq.Enumerable.Take(_registry_value_list[key.Low].Bytes, 7), System.Linq.Enumerable.Take(key.Bytes, 7))) //Compare high words, except version byte
            {
                // The stored key matched on its first seven bytes, so its label is reused and the
                // caller's own byte 7 is added; a registered label "X" looked up with byte 7 equal
                // to 2 gives "X ver. 2".
                return _labels_list[_registry_value_list[key.Low]] + " ver. " + key[7];
            }
            return "";
        }
    }
}
