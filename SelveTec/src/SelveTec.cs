/*
 * Declares the managed side of a COM event interface and the records it carries. A COM source
 * calls _ISelveTecAxEvents through IDispatch by DispId, and the structs fix how each record is
 * laid out field by field when marshalled. The four delegates copy the event method signatures for
 * managed handlers, and ComVisible(false) keeps them hidden from COM.
 */
using System;
using System.Runtime.InteropServices;

namespace SelveTec
{

    /// <summary>
    /// Because the interface is InterfaceIsIDispatch, each call is matched by its DispId value.
    /// Changing a DispId would stop the method from matching the event source, even if its name
    /// stays the same.
    /// </summary>
    [ComImport]
    [Guid("BC7A0FE0-E1DA-4B0A-99BF-1971FA653E54")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface _ISelveTecAxEvents
    {
        #region _ISelveTecAxEvents Methods

        [DispId(1)]
        void Notification(NotificationCode Notification, ref ActiveRecording recording);

        [DispId(2)]
        void BackgroundProcessLost();

        /// <summary>
        /// virtual_channels arrives as a SAFEARRAY of VT_RECORD elements, and the layout of each
        /// element is taken from ATSCVirtualChannel.
        /// </summary>
        [DispId(3)]
        void FullChannelScanResult(ref ChannelScan channel_scan, int Physical, ReturnCode ret, ref SignalStrength signal_strength, [MarshalAs(UnmanagedType.SafeArray, SafeArraySubType = VarEnum.VT_RECORD, SafeArrayUserDefinedSubType = typeof(ATSCVirtualChannel))] ref Array virtual_channels);

        [DispId(4)]
        void FullChannelScanFinished(ref ChannelScan channel_scan, int Physical);

        #endregion
    }

    /// <summary>
    /// Both string fields are BSTR pointers, so Pack = 8 lets each pointer sit at its natural
    /// alignment on 64-bit.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 8)]
    [Guid("18F3C7BA-27D0-46AC-96D2-C9FC341C6EF9")]
    public struct VideoCaptureDevice
    {
        [MarshalAs(UnmanagedType.BStr)]
        public string FriendlyName;

        [MarshalAs(UnmanagedType.BStr)]
        public string DevicePath;
    }

    [StructLayout(LayoutKind.Sequential, Pack = 8)]
    [Guid("AA49F7D2-049C-477D-A822-4873A2CF584F")]
    public struct Tuner
    {
        [MarshalAs(UnmanagedType.BStr)]
        public string FriendlyName;

        [MarshalAs(UnmanagedType.BStr)]
        public string DevicePath;
    }

    [StructLayout(LayoutKind.Sequential, Pack = 8)]
    [Guid("4D18DD23-5A2B-4F2E-952F-3B7568C66438")]
    public struct TuningSpace
    {
        [MarshalAs(UnmanagedType.BStr)]
        public string FriendlyName;

        [MarshalAs(UnmanagedType.BStr)]
        public string UniqueName;
    }

    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    [Guid("91FB1CB1-89E1-48B7-9A2B-97EFE8500E45")]
    public struct SignalStrengthScan
    {
        public int PhysicalChannel;
    }

    /// <summary>
    /// Pack = 1 allows no padding, so the four fields take exactly four consecutive bytes in
    /// declaration order.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    [Guid("2C719332-E518-412B-957E-8A6EAC0B1E2C")]
    public struct Timecode
    {
        public byte hours;
        public byte minutes;
        public byte seconds;
        public byte frames;
    }

    [ComVisible(false)]
    public delegate void _ISelveTecAxEvents_BackgroundProcessLostEventHandler();

    [ComVisible(false)]
    public delegate void _ISelveTecAxEvents_FullChannelScanFinishedEventHandler(ref ChannelScan channel_scan, int Physical);

    /// <summary>
    /// The delegate repeats the SafeArray marshalling attribute of the interface method, so
    /// handlers receive virtual_channels in the same form.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISelveTecAxEvents_FullChannelScanResultEventHandler(ref ChannelScan channel_scan, int Physical, ReturnCode ret, ref SignalStrength signal_strength, [MarshalAs(UnmanagedType.SafeArray, SafeArraySubType = VarEnum.VT_RECORD, SafeArrayUserDefinedSubType = typeof(ATSCVirtualChannel))] ref Array virtual_channels);

    [ComVisible(false)]
    public delegate void _ISelveTecAxEvents_NotificationEventHandler(NotificationCode Notification, ref ActiveRecording recording);
}
