using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace SYRITRA.MXF
{
    /// <summary>
    /// SMPTE-RP210 mapping of Universal Labels to registry values, and 
    /// associated human readable labels
    /// </summary>
    public partial class RP210
    {
        /// <summary>
        /// Sorted list of 16-byte universal labels (keys) and their associated
        /// string labels
        /// </summary>
        private static SortedList<SingleKey, string> _labels_list;
        /// <summary>
        /// Sorted list of 64-bit registry values (keys) and the 16-byte 
        /// universal labels
        /// </summary>
        private static SortedList<ulong, SingleKey> _registry_value_list;

        /// <summary>
        /// Byte-wise comparison from the C runtime via P/Invoke: returns zero when the first count
        /// bytes match, and a negative or positive value by the first differing byte. Both arrays
        /// must hold at least count bytes.
        /// </summary>
        [DllImport("msvcrt.dll", EntryPoint = "memcmp", CallingConvention = CallingConvention.Cdecl)]
        private static extern int memcmp(byte[] b1, byte[] b2, int count);
    }
}
