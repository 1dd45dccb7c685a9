// Stands in for the capture hardware that GarnoNex records from (the SelveTec tuner/IPTV recorder and the
// HDV capture device): there is no device here, so a capture is a file that grows while it runs. It is
// written as an MPEG transport stream of null packets, which the player stand-in can load by name.
using System;
using System.IO;
using System.Threading;

namespace CaptureDevices
{
    /// <summary>Appends null transport-stream packets to a file, about 2 MB a second, until stopped.</summary>
    internal sealed class CaptureFile : IDisposable
    {
        private const int PacketsPerTick = 5000;
        private static readonly byte[] NullPacket = MakeNullPacket();
        private FileStream stream;
        private readonly Timer timer;

        public string FileName { get; }

        public CaptureFile(string fileName)
        {
            FileName = fileName;
            stream = new FileStream(fileName, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite);
            stream.Seek(0, SeekOrigin.End);
            timer = new Timer(_ => Write(), null, 0, 500);
        }

        private static byte[] MakeNullPacket()
        {
            var packet = new byte[188];
            for (int i = 4; i < packet.Length; i++) packet[i] = 0xFF;
            packet[0] = 0x47; packet[1] = 0x1F; packet[2] = 0xFF; packet[3] = 0x10;
            return packet;
        }

        private void Write()
        {
            lock (this)
            {
                if (stream == null) return;
                if (!File.Exists(FileName)) Restore();
                for (int i = 0; i < PacketsPerTick; i++) stream.Write(NullPacket, 0, NullPacket.Length);
                stream.Flush();
            }
        }

        /// <summary>
        /// A recorder's file cannot be deleted while it records on Windows, and the program relies on
        /// that (it removes and re-adds the recording's entry). Here a delete unlinks the open file, so
        /// it is put back with what was written, and the capture goes on into it.
        /// </summary>
        private void Restore()
        {
            var restored = new FileStream(FileName, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.ReadWrite);
            stream.Position = 0;
            stream.CopyTo(restored);
            stream.Dispose();
            stream = restored;
        }

        public void Dispose()
        {
            timer.Dispose();
            lock (this)
            {
                stream?.Dispose();
                stream = null;
            }
        }
    }

    /// <summary>The capture device's recorder: records its DirectShow graph (GraphFilePath) into a file.</summary>
    public class HDVCapture : IDisposable
    {
        private readonly string outputFile;
        private CaptureFile capture;

        public HDVCapture(string graphFile, string outputFile)
        {
            this.outputFile = outputFile;
        }

        public void Start()
        {
            if (capture == null) capture = new CaptureFile(outputFile);
        }

        public void Stop()
        {
            capture?.Dispose();
            capture = null;
        }

        public void Dispose() => Stop();
    }
}
