// Stands in for the SelveTec stream recorder (SelveTec64.dll and its background process), created by ProgId
// "SelveTec.SelveTecAx": each capture is a growing file (CaptureFile.cs). There is no tuner, so a channel scan
// finds no channels and finishes at once.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using SelveTec;

namespace CaptureDevices
{
    [ProgId("SelveTec.SelveTecAx")]
    public class SelveTecRecorder : SelveTecAx
    {
        private readonly Dictionary<string, CaptureFile> captures = new Dictionary<string, CaptureFile>(StringComparer.OrdinalIgnoreCase);

        public event _ISelveTecAxEvents_NotificationEventHandler Notification;
        public event _ISelveTecAxEvents_BackgroundProcessLostEventHandler BackgroundProcessLost;
        public event _ISelveTecAxEvents_FullChannelScanResultEventHandler FullChannelScanResult;
        public event _ISelveTecAxEvents_FullChannelScanFinishedEventHandler FullChannelScanFinished;

        public ActiveRecording[] ActiveRecordings
        {
            get { lock (captures) return captures.Keys.Select(f => new ActiveRecording { FileName = f }).ToArray(); }
        }

        /// <summary>Starts recording the source (a channel) into path.</summary>
        public ReturnCode BeginCapture(string source, string path)
        {
            lock (captures)
                if (!captures.ContainsKey(path)) captures.Add(path, new CaptureFile(path));
            return ReturnCode.Success;
        }

        public ReturnCode CloseCapture(string path, bool force)
        {
            CaptureFile capture;
            lock (captures)
            {
                if (!captures.TryGetValue(path, out capture)) return ReturnCode.Success;
                captures.Remove(path);
            }
            capture.Dispose();
            return ReturnCode.Success;
        }

        public ReturnCode BeginFullChannelScan(Tuner tuner, object tuning_space, ModulationType modulation, bool scan_virtual_channels, ref ChannelScan channel_scan)
        {
            FullChannelScanFinished?.Invoke(ref channel_scan, 0);
            return ReturnCode.Success;
        }

        public ReturnCode StopChannelScan(ref ChannelScan channel_scan)
        {
            channel_scan.ScanType = ScanType.None;
            return ReturnCode.Success;
        }
    }
}
