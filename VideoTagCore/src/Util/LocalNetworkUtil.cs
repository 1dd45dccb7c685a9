/*
 * Finds this machine's IPv4 address and packs text for sending: CompressString turns a string into
 * GZip-compressed UTF-8 bytes written as Base64, and DecompressString undoes both steps in reverse
 * order, so only text made by CompressString comes back unchanged.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net;
using System.Net.NetworkInformation;
using System.Net.Sockets;
using System.Text;

namespace VideoTagCore.Util
{
    public static class LocalNetworkUtil
    {
        /// <summary>
        /// This machine's IPv4 address on its first working network interface; the loopback
        /// address when it has none.
        /// </summary>
        public static IPAddress GetLocalIpAddress()
        {
            var addresses = NetworkInterface.GetAllNetworkInterfaces()
                .Where(x => x.OperationalStatus == OperationalStatus.Up && x.NetworkInterfaceType != NetworkInterfaceType.Loopback)
                .SelectMany(x => x.GetIPProperties().UnicastAddresses)
                .Select(x => x.Address)
                .Where(x => x.AddressFamily == AddressFamily.InterNetwork && !IPAddress.IsLoopback(x));
            return addresses.FirstOrDefault() ?? IPAddress.Loopback;
        }

        /// <summary>
        /// GZip, then Base64, so the text fits an ASCII message.
        /// </summary>
        public static string CompressString(string text)
        {
            using (var output = new MemoryStream())
            {
                using (var gzip = new GZipStream(output, CompressionMode.Compress))
                {
                    byte[] bytes = Encoding.UTF8.GetBytes(text);
                    gzip.Write(bytes, 0, bytes.Length);
                }
                // ToArray runs only after the inner using has disposed the GZip stream, which
                // writes its last compressed block then; reading sooner would give truncated data.
                // ToArray still works on the MemoryStream that this disposal closed.
                return Convert.ToBase64String(output.ToArray());
            }
        }

        public static string DecompressString(string compressedText)
        {
            // Text that is not Base64 throws a FormatException here, and Base64 that is not GZip
            // data fails once ReadToEnd reads it.
            using (var gzip = new GZipStream(new MemoryStream(Convert.FromBase64String(compressedText)), CompressionMode.Decompress))
            using (var reader = new StreamReader(gzip, Encoding.UTF8))
            {
                return reader.ReadToEnd();
            }
        }
    }
}
