using System;

namespace SYRITRA.MXF
{
    /// <summary>
    /// Byte order helpers for big-endian stream values
    /// </summary>
    internal class Utilities
    {
        /// <summary>
        /// Swap the byte order of a 16-bit value
        /// </summary>
        /// <param name="val">value to swap</param>
        /// <returns></returns>
        public static ushort Swap16(ushort val)
        {
            // The two halves are masked before shifting so nothing spills past 16 bits. For
            // example, 0x1234 becomes 0x3400 plus 0x0012, giving 0x3412.
            ushort low = (ushort)((val & 0x00FF) << 8);
            ushort high = (ushort)((val & 0xFF00) >> 8);
            // The masked halves share no bits, so the addition cannot carry and gives the same
            // result as a bitwise OR.
            return (ushort)(low + high);
        }

        /// <summary>
        /// Swap the byte order of a 32-bit value
        /// </summary>
        /// <param name="val">value to swap</param>
        /// <returns></returns>
        public static uint Swap32(uint val)
        {
            // Each byte is isolated and moved to its mirrored position. For example, 0x11223344
            // becomes 0x44000000 + 0x00330000 + 0x00002200 + 0x00000011, giving 0x44332211.
            uint byte0 = (val & 0x000000FF) << 24;
            uint byte1 = (val & 0x0000FF00) << 8;
            uint byte2 = (val & 0x00FF0000) >> 8;
            uint byte3 = (val & 0xFF000000) >> 24;
            return byte0 + byte1 + byte2 + byte3;
        }

        /// <summary>
        /// Swap the byte order of a 64-bit value
        /// </summary>
        /// <param name="val">value to swap</param>
        /// <returns></returns>
        public static ulong Swap64(ulong val)
        {
            // The two 32-bit halves are swapped internally and then exchanged with each other, so
            // 0x0102030405060708 becomes 0x0807060504030201.
            uint high = Swap32((uint)(val >> 32));
            uint low = Swap32((uint)(val & 0xFFFFFFFF));
            return ((ulong)low << 32) + high;
        }
    }
}
