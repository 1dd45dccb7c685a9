using System;
using System.Runtime.InteropServices;

namespace SelveTec
{
    // The tuner/recorder control's own types that GarnoNex names. Nothing in the program creates the
    // control (its handles are never assigned), so these only have to compile; the source holds no
    // coclass, ProgID or interface GUID for them.

    public interface ISelveTecAx
    {
        ActiveRecording[] ActiveRecordings { get; }

        ReturnCode CloseCapture(string path, bool force);

        ReturnCode StopChannelScan(ref ChannelScan channel_scan);

        ReturnCode BeginFullChannelScan(Tuner tuner, object tuning_space, ModulationType modulation, bool scan_virtual_channels, ref ChannelScan channel_scan);
    }

    [ComVisible(false)]
    public interface _ISelveTecAxEvents_Event
    {
        event _ISelveTecAxEvents_NotificationEventHandler Notification;
        event _ISelveTecAxEvents_BackgroundProcessLostEventHandler BackgroundProcessLost;
        event _ISelveTecAxEvents_FullChannelScanResultEventHandler FullChannelScanResult;
        event _ISelveTecAxEvents_FullChannelScanFinishedEventHandler FullChannelScanFinished;
    }

    public interface SelveTecAx : ISelveTecAx, _ISelveTecAxEvents_Event
    {
    }

    public struct ActiveRecording
    {
        [MarshalAs(UnmanagedType.BStr)]
        public string FileName;
    }

    public struct FullChannelScan
    {
        public int MaxPhysicalChannel;
    }

    public struct ChannelScan
    {
        public ScanType ScanType;
        public TuningSpace TuningSpace;
        public FullChannelScan FullChannelScan;
    }

    public struct SignalStrength
    {
    }

    public struct ATSCVirtualChannel
    {
        [MarshalAs(UnmanagedType.BStr)]
        public string Name;
        public int Physical;
        public int Major;
        public int Minor;
        public ModulationType Modulation;
        public int AccessControlled;
    }

    public enum ReturnCode
    {
        Success = 0
    }

    public enum NotificationCode
    {
        CaptureStopped,
        CaptureFailed
    }

    public enum ScanType
    {
        None = 0
    }

    /// <summary>
    /// Numbered as DirectShow's BDA ModulationType.
    /// </summary>
    public enum ModulationType
    {
        Mod16QAM = 1,
        Mod32QAM = 2,
        Mod64QAM = 3,
        Mod128QAM = 7,
        Mod256QAM = 11,
        ATSC_8VSB = 20
    }
}
