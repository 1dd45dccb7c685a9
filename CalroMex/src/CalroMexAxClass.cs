/*
 * Declares the managed view of a COM ActiveX control. Because CalroMexAxClass is marked ComImport,
 * creating it makes the runtime create the native object from the class GUID, and every extern
 * member forwards to that object through COM interop. Calls go from .NET into the control through
 * these methods and properties. The control calls back through the dispatch interface
 * _ICalroMexAxEvents, whose methods surface as the events typed by the delegates at the end. The
 * structs and enums fix the binary layout and integer values passed both ways, so they must keep
 * matching what the native control expects. Warning CS1591 is disabled for the file, so public
 * members without XML documentation raise no warning.
 */
#pragma warning disable 1591

namespace CalroMex
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// This is the control's outgoing (source) interface. Because it is IDispatch-only, the control
    /// invokes these methods by DispId. The numbers and parameter types decide which member
    /// receives each call and how its arguments are unmarshalled; the method names and their order
    /// do not.
    /// </summary>
    [ComImport]
    [Guid("03964C28-398F-4770-8549-DF21E273FC27")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface _ICalroMexAxEvents
    {
        [PreserveSig]
        [DispId(1)]
        void MediaAtStart();

        [PreserveSig]
        [DispId(2)]
        void MediaAtEnd();

        [PreserveSig]
        [DispId(3)]
        void Pulse();

        /// <summary>
        /// msg arrives as a BSTR and is marshalled into a managed string before the handler runs.
        /// </summary>
        [PreserveSig]
        [DispId(4)]
        void Message([MarshalAs(UnmanagedType.BStr)] string msg);

        /// <summary>
        /// The four mouse callbacks share one parameter list: flags, x, y, width, height. Each
        /// matching delegate below repeats it exactly, so changing one side alone breaks the
        /// binding.
        /// </summary>
        [PreserveSig]
        [DispId(5)]
        void MouseButtonDown(MouseKeys mkflags, int x, int y, int width, int height);

        [PreserveSig]
        [DispId(6)]
        void MouseButtonUp(MouseKeys mkflags, int x, int y, int width, int height);

        [PreserveSig]
        [DispId(7)]
        void MouseDblClk(MouseKeys mkflags, int x, int y, int width, int height);

        [PreserveSig]
        [DispId(8)]
        void MouseMove(MouseKeys mkflags, int x, int y, int width, int height);

        [PreserveSig]
        [DispId(9)]
        void Initialized();

        [PreserveSig]
        [DispId(10)]
        void MouseEnter();

        [PreserveSig]
        [DispId(11)]
        void MouseLeave();

        [PreserveSig]
        [DispId(12)]
        void MediaPausedInternally();

        [DispId(13)]
        void FullScreenVisibilityChanged(bool visible);

        /// <summary>
        /// 0x0E is 14, continuing the sequence after 13. Metadata is passed by ref, so the delegate
        /// for this event must declare ref as well.
        /// </summary>
        [DispId(0x0E)]
        void Metadata(ref Metadata Metadata);
    }

    /// <summary>
    /// ComImport with this Guid makes new CalroMexAxClass() create the native control by that
    /// CLSID, and none of the extern members has a managed body. ComSourceInterfaces names the
    /// event interface in a null-separated list ending in a double null, which ties the control's
    /// callbacks to the events declared at the end. With ClassInterfaceType.None no class interface
    /// is generated, so members are reached through the implemented interfaces.
    /// </summary>
    [Guid("8A97FEF5-548E-4CF1-9CCD-7F3837BC7900")]
    [ComSourceInterfaces("CalroMex._ICalroMexAxEvents\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FControl|TypeLibTypeFlags.FCanCreate)]
    public class CalroMexAxClass : ICalroMexAx, CalroMexAx, _ICalroMexAxEvents_Event
    {

        

        /// <summary>
        /// DispIds identify members for late-bound calls through IDispatch, so each number must
        /// match the one the control itself assigns; the bool result is produced by the native
        /// side.
        /// </summary>
        [DispId(1)]
        public virtual extern bool LoadMedia([In][MarshalAs(UnmanagedType.BStr)] string media);

        
        [DispId(2)]
        public virtual extern bool UnloadMedia([In][MarshalAs(UnmanagedType.BStr)] string media);

        
        [DispId(3)]
        public virtual extern bool IsMediaLoaded([In][MarshalAs(UnmanagedType.BStr)] string media);

        
        [DispId(4)]
        public virtual extern void ClearMedia();

        
        /// <summary>
        /// num is unsigned, so a negative managed index cannot be passed. The returned BSTR becomes
        /// a managed string.
        /// </summary>
        [DispId(6)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetMediaName([In]uint num);

        
        /// <summary>
        /// start and stop are ints here, while SetCurrentMediaSeconds at DispId 8 takes the same
        /// parameters as doubles; the same int/double split repeats in the other Seconds overloads
        /// below.
        /// </summary>
        [DispId(7)]
        public virtual extern bool SetCurrentMedia([In][MarshalAs(UnmanagedType.BStr)] string media, [In]int start, [In]int stop);

        
        [DispId(8)]
        public virtual extern bool SetCurrentMediaSeconds([In][MarshalAs(UnmanagedType.BStr)] string media, [In]double start, [In]double stop);

        
        [DispId(10)]
        public virtual extern void ClearCurrentMedia();

        
        [DispId(11)]
        public virtual extern bool Play([In]double rate);

        [DispId(40)]
        public virtual extern bool SetTopFont([In][MarshalAs(UnmanagedType.BStr)] string facename, [In]int size, [In]bool bold, [In]bool italic, [In]bool underline, [In]bool strikeout);

        [DispId(41)]
        public virtual extern bool SetBottomFont([In][MarshalAs(UnmanagedType.BStr)] string facename, [In]int size, [In]bool bold, [In]bool italic, [In]bool underline, [In]bool strikeout);

        [DispId(42)]
        public virtual extern bool CaptureCurrentFrameToBMP([In][MarshalAs(UnmanagedType.BStr)] string filename);

        [DispId(44)]
        public virtual extern bool CaptureCurrentFrameToClipboard();

        /// <summary>
        /// ppBits is a raw pointer handed straight to the control. The buffer it points to must
        /// stay valid, and pinned if it is managed memory, for the whole call, and width, height,
        /// stride and bpp must describe it. For example, width 1920 at bpp 32 needs a stride of at
        /// least 7680 bytes per row.
        /// </summary>
        [DispId(58)]
        public virtual extern bool SetOverlay([In]int width, [In]int height, [In]int stride, [In]int bpp, [In]System.IntPtr ppBits);

        [DispId(59)]
        public virtual extern bool GetOverlay(out int width, out int height, out int stride, out int bpp, out int pBits);

        [DispId(65)]
        public virtual extern bool SetCurrentMediaAndPosition([In][MarshalAs(UnmanagedType.BStr)] string media, [In]int start, [In]int stop, [In]int pos);
        
        [DispId(66)]
        public virtual extern bool SetCurrentMediaAndPositionSeconds([In][MarshalAs(UnmanagedType.BStr)] string media, [In]double start, [In]double stop, [In]double pos);

        [DispId(72)]
        public virtual extern void Zoom([In]double factor, System.Int32 x, System.Int32 y);

        [DispId(73)]
        public virtual extern bool MediaHasIndex([In][MarshalAs(UnmanagedType.BStr)] string media);

        [DispId(76)]
        public virtual extern bool RemoveMediaIndex([In][MarshalAs(UnmanagedType.BStr)] string media);

        [DispId(79)]
        public virtual extern uint MonitorRefreshRate([In]uint monitor_number);

        [DispId(91)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string MonitorToDisplay(uint monitor_number);
        
        [DispId(92)]
        public virtual extern uint DisplayToMonitor([MarshalAs(UnmanagedType.BStr)] string display_name);

        [DispId(93)]
        public virtual extern bool MonitorSupportsDirect3D(uint display_number);

        [DispId(94)]
        public virtual extern bool DisplaySupportsDirect3D([MarshalAs(UnmanagedType.BStr)] string display_name);

        [DispId(95)]
        public virtual extern uint DisplayRefreshRate([MarshalAs(UnmanagedType.BStr)] string display_name);

        [DispId(101)]
        public virtual extern bool IsVideoRendererAvailable([In]VideoRenderer renderer);

        [DispId(102)]
        public virtual extern bool IsAudioRendererAvailable([In]AudioRenderer renderer);

        /// <summary>
        /// bmpdata comes back as a VARIANT marshalled into object, with contents set by the
        /// control, so check its runtime type before casting.
        /// </summary>
        [DispId(103)]
        public virtual extern bool CaptureCurrentFrameToByteStream([Out][MarshalAs(UnmanagedType.Struct)] out object bmpdata);

        [DispId(104)]
        public virtual extern bool CaptureOverlayToByteStream([Out][MarshalAs(UnmanagedType.Struct)] out object bmpdata);

        [DispId(105)]
        public virtual extern bool PrepareMedia([In][MarshalAs(UnmanagedType.BStr)] string media, [In]int start, [In]int stop, [In]int pos);

        [DispId(106)]
        public virtual extern bool PrepareMediaSeconds([In][MarshalAs(UnmanagedType.BStr)] string media, [In]double start, [In]double stop, [In]double pos);

        /// <summary>
        /// Overlay is passed as the OLE interface stdole.IPictureDisp, so a managed image has to be
        /// converted to that interface before the call.
        /// </summary>
        [DispId(107)]
        public virtual extern bool SetCurrentMediaAndVideoSettings([In][MarshalAs(UnmanagedType.BStr)] string media, [In]int start, [In]int stop, [In]int pos, 
            [In][MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IPictureDisp")] stdole.IPictureDisp Overlay, [In]bool overlay_enabled, [In]bool gamma_correction, [In]int color_level);

        /// <summary>
        /// err is an out enum the control sets alongside the bool result. mode takes a
        /// RenderFileMode, where Create and Create420 are the same value 0.
        /// </summary>
        [DispId(108)]
        public virtual extern bool RenderMediaToFile([In][MarshalAs(UnmanagedType.BStr)] string media, [In]int start, [In]int stop, [In]bool audio_enabled, [In]uint Max_Volume, 
            [In]uint Fade_In, [In]uint Fade_Out, [In][MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IPictureDisp")] stdole.IPictureDisp Overlay, [In]int overlay_markin, 
            [In]int overlay_markout, [In]bool gamma_correction, [In]int color_level, [In][MarshalAs(UnmanagedType.BStr)] string output, [In]RenderFileMode mode, out ErrorCode err);

        /// <summary>
        /// mark_ins, mark_outs and output_files travel as VARIANTs, so a managed array passed as
        /// object is marshalled as a SAFEARRAY inside the VARIANT. The two out objects come back
        /// the same way.
        /// </summary>
        [DispId(116)]
        public virtual extern bool SplitMedia([In][MarshalAs(UnmanagedType.BStr)] string media, [In][MarshalAs(UnmanagedType.Struct)] object mark_ins, [In][MarshalAs(UnmanagedType.Struct)] object mark_outs, 
            [In][MarshalAs(UnmanagedType.Struct)] object output_files, [In]SplitMediaMode flags, [Out][MarshalAs(UnmanagedType.Struct)] out object split_mark_ins, 
            [Out][MarshalAs(UnmanagedType.Struct)] out object split_mark_outs, out ErrorCode err);

        /// <summary>
        /// Takes a time stamp as a double and returns the int frame number the control computes for
        /// it.
        /// </summary>
        [DispId(126)]
        public virtual extern int PresentationTimeStampToFrameNumber([In]double pts);

        /// <summary>
        /// These properties carry no DispId here and bind through the implemented interfaces. Each
        /// get or set is a COM call into the control, not a field read.
        /// </summary>
        public virtual extern bool AudioEnabled { get; set; }
        public virtual extern bool AccelerateH264VideoDecoding { get; set; }
        public virtual extern bool AccelerateMpeg2VideoDecoding { get; set; }
        public virtual extern uint TopSize { get; set; }
        public virtual extern uint BottomSize { get; set; }
        public virtual extern string TopText { get; set; }
        public virtual extern string BottomText { get; set; }
        public virtual extern uint TopForeColor { get; set; }
        public virtual extern uint BottomForeColor { get; set; }
        public virtual extern bool TopVisible { get; set; }
        public virtual extern TextAlignment BottomTextAlignment { get; set; }
        public virtual extern int ColorLevel { get; set; }
        public virtual extern bool GammaCorrection { get; set; }
        public virtual extern bool DualVideoEnabled { get; set; }
        public virtual extern bool FullScreen { get; set; }
        public virtual extern uint FullScreenMonitor { get; set; }
        public virtual extern bool MaintainVideoAspectRatio { get; set; }
        public virtual extern bool LoggingEnabled { get; set; }
        public virtual extern string LoggingOutputDirectory { get; set; }
        public virtual extern bool OverlayEnabled { get; set; }
        /// <summary>
        /// Position and PositionSeconds mirror the int versus double split of the method overloads
        /// above.
        /// </summary>
        public virtual extern int Position { get; set; }
        public virtual extern double PositionSeconds { get; set; }
        public virtual extern int Volume { get; set; }
        public virtual extern string PositionSMPTE { get; }
        public virtual extern string PositionSMPTEDrop { get; }
        public virtual extern int Duration { get; }
        public virtual extern double DurationSeconds { get; }
        public virtual extern string DurationSMPTEDrop { get; }
        public virtual extern double FrameRate { get; }
        public virtual extern double PlayRate { get; }
        public virtual extern string CurrentMedia { get; }
        public virtual extern uint NumberMedia { get; }
        public virtual extern uint NumberMonitors { get; }
        public virtual extern FrameType CurrentFrameType { get; }
        public virtual extern VideoFrameInformation CurrentVideoFrameInformation { get; }
        /// <summary>
        /// Each array getter marshals a fresh managed array from the control on every read, so hold
        /// the result in a local rather than indexing the property repeatedly in a loop.
        /// </summary>
        public virtual extern uint[] KeyFrameNumbersEncoded { get; }
        public virtual extern uint[] KeyFrameNumbersDisplay { get; }
        public virtual extern SmpteTimecode[] KeyFrameSmpteTimecode { get; }
        public virtual extern double[] KeyFrameOffsetPTS { get; }
        public virtual extern int VideoNativeWidth { get; }
        public virtual extern int VideoNativeHeight { get; }
        public virtual extern int VideoPreferredDisplayWidth { get; }
        public virtual extern int VideoPreferredDisplayHeight { get; }
        public virtual extern int VideoAspectRatioWidth { get; }
        public virtual extern int VideoAspectRatioHeight { get; }
        public virtual extern bool VideoHardwareAccelerationAvailable { get; }
        public virtual extern bool CPUSupportsVideoAcceleration { get; }
        public virtual extern bool CanAdjustColorLevel { get; }
        public virtual extern VideoRenderer VideoRenderer { get; }
        public virtual extern AudioRenderer AudioRenderer { get; }
        public virtual extern VideoType CurrentVideoType { get; }
        public virtual extern AudioType CurrentAudioType { get; }
        public virtual extern ContainerFormatType CurrentContainerFormatType { get; }
        public virtual extern uint AudioBitRate { get; }
        public virtual extern uint AudioBitsPerSample { get; }
        public virtual extern uint AudioChannelCount { get; }
        public virtual extern uint AudioSampleFrequency { get; }

        /// <summary>
        /// The events are extern. Adding a handler goes through the runtime's COM event support,
        /// which connects a sink to the control using the ComSourceInterfaces mapping on the class.
        /// </summary>
        public virtual extern event _ICalroMexAxEvents_MediaAtStartEventHandler MediaAtStart;
        public virtual extern event _ICalroMexAxEvents_MediaAtEndEventHandler MediaAtEnd;
        public virtual extern event _ICalroMexAxEvents_PulseEventHandler Pulse;
        public virtual extern event _ICalroMexAxEvents_MessageEventHandler Message;
        public virtual extern event _ICalroMexAxEvents_MouseButtonDownEventHandler MouseButtonDown;
        public virtual extern event _ICalroMexAxEvents_MouseButtonUpEventHandler MouseButtonUp;
        public virtual extern event _ICalroMexAxEvents_MouseDblClkEventHandler MouseDblClk;
        public virtual extern event _ICalroMexAxEvents_MouseMoveEventHandler MouseMove;
        public virtual extern event _ICalroMexAxEvents_InitializedEventHandler Initialized;
        public virtual extern event _ICalroMexAxEvents_MouseEnterEventHandler MouseEnter;
        public virtual extern event _ICalroMexAxEvents_MouseLeaveEventHandler MouseLeave;
        public virtual extern event _ICalroMexAxEvents_MediaPausedInternallyEventHandler MediaPausedInternally;
        public virtual extern event _ICalroMexAxEvents_FullScreenVisibilityChangedEventHandler FullScreenVisibilityChanged;
        public virtual extern event _ICalroMexAxEvents_MetadataEventHandler Metadata;
    }

    /// <summary>
    /// Pack = 1 lays the four byte fields out with no padding, so the struct is exactly 4 bytes,
    /// from hours at offset 0 to frames at offset 3. The field order must not change.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    [Guid("90712E33-D7F7-4EC4-9EF0-C0A648ECDE1B")]
    public struct SmpteTimecode
    {
        public byte hours;
        public byte minutes;
        public byte seconds;
        public byte frames;
    }

    /// <summary>
    /// Pack = 8 with the double first puts presentation_time_stamp at offset 0 and frame_number at
    /// offset 8. Reordering the fields shifts every offset the control reads.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 8)]
    [Guid("6B663E8E-5DC3-4B7D-AECB-29CD48D7C040")]
    public struct VideoFrameInformation
    {
        public double presentation_time_stamp;
        public uint frame_number;
        public FrameType frame_type;
        /// <summary>
        /// timecode is embedded inline, so the 4-byte SmpteTimecode layout is part of this struct's
        /// layout.
        /// </summary>
        public SmpteTimecode timecode;
    }

    // Enums

    public enum RenderFileMode
    {
        /// <summary>
        /// Create and Create420 share value 0, so converting 0 back to a name may yield either one,
        /// and a switch can list only one of them as a case label.
        /// </summary>
        Create = 0,
        Create420 = 0x00,
        Create422 = 0x01,
        Append = 0x02
    }

    public enum SplitMediaMode
    {
        /// <summary>
        /// The three key-frame choices use 0, 1 and 2, while MOV_MP4_Disable_Audio uses the
        /// separate bit 0x04. That bit can be ORed with one of them: Next_Key_Frame |
        /// MOV_MP4_Disable_Audio gives 6, a value with no name of its own.
        /// </summary>
        Closest_Key_Frame = 0x00,
        Previous_Key_Frame = 0x01,
        Next_Key_Frame = 0x02,
        MOV_MP4_Disable_Audio = 0x04,
        // Names the callers use for the default split (another caller passes 0 for the same job)
        Normal = Closest_Key_Frame,
        /// <summary>
        /// Like Normal, these all equal 0 (Closest_Key_Frame), so they cannot appear as separate
        /// case labels in one switch, and converting 0 back to a name may yield any of them.
        /// </summary>
        Exact = Closest_Key_Frame,
        AudioVideo = Closest_Key_Frame,
        SplitMediaMode_Transfer = Closest_Key_Frame,
        SplitRendererToNormal = Closest_Key_Frame
    }

    /// <summary>
    /// These are the values of the BottomTextAlignment property. Left is 0, which is also
    /// default(TextAlignment).
    /// </summary>
    public enum TextAlignment
    {
        Left = 0x00,
        Center = 0x01,
        Right = 0x02
    }

    public enum VideoDecoder
    {
        Unknown_Video_Decoder = 0x00,
        Software = 0x01,
        Hardware = 0x02
    }

    /// <summary>
    /// This type is used both for the VideoRenderer property and as the argument of
    /// IsVideoRendererAvailable. 0 is UnknownVideoRenderer, which is also the default value.
    /// </summary>
    public enum VideoRenderer
    {
        UnknownVideoRenderer = 0x00,
        Direct3D = 0x01,
        GDI = 0x02,
        DecklinkVideo = 0x03,
        RemoteDesktop = 0x04
    }

    /// <summary>
    /// This is the type returned by CurrentVideoType. The values run contiguously from 0x00 to
    /// 0x10, giving 17 names, and 0 is UNKNOWN_VIDEO.
    /// </summary>
    public enum VideoType
    {
        UNKNOWN_VIDEO = 0x00,
        MPEG1 = 0x01,
        MPEG2 = 0x02,
        H264 = 0x03,
        DV25 = 0x04,
        DV50 = 0x05,
        DV100 = 0x06,
        WMV = 0x07,
        YUV420_Video = 0x08,
        YUV422_Video = 0x09,
        ProRes_422_HQ = 0x0A,
        ProRes_422_SD = 0x0B,
        ProRes_422_LT = 0x0C,
        Prores_422_Proxy = 0x0D,
        ProRes_4444 = 0x0E,
        V210 = 0x0F,
        DNxHD = 0x10
    }

    // Delegates

    [ComVisible(false)]
    public delegate void _ICalroMexAxEvents_FullScreenVisibilityChangedEventHandler(bool visible);

    /// <summary>
    /// Each delegate repeats the parameter list of the event-interface method with the same name,
    /// and ComVisible(false) keeps it hidden from COM. The event declarations in CalroMexAxClass
    /// use these delegates as their types.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ICalroMexAxEvents_InitializedEventHandler();

    [ComVisible(false)]
    public delegate void _ICalroMexAxEvents_MediaAtEndEventHandler();

    [ComVisible(false)]
    public delegate void _ICalroMexAxEvents_MediaAtStartEventHandler();

    [ComVisible(false)]
    public delegate void _ICalroMexAxEvents_MediaPausedInternallyEventHandler();

    [ComVisible(false)]
    public delegate void _ICalroMexAxEvents_MessageEventHandler( [MarshalAs(UnmanagedType.BStr)] string msg);

    /// <summary>
    /// The ref here must stay in step with ref Metadata in _ICalroMexAxEvents.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ICalroMexAxEvents_MetadataEventHandler(ref Metadata Metadata);

    /// <summary>
    /// Handlers receive mkflags as MouseKeys, followed by the four ints in the interface order: x,
    /// y, width, height.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ICalroMexAxEvents_MouseButtonDownEventHandler(MouseKeys mkflags, int x, int y, int width, int height);

    [ComVisible(false)]
    public delegate void _ICalroMexAxEvents_MouseButtonUpEventHandler(MouseKeys mkflags, int x, int y, int width, int height);

    [ComVisible(false)]
    public delegate void _ICalroMexAxEvents_MouseDblClkEventHandler(MouseKeys mkflags, int x, int y, int width, int height);

    [ComVisible(false)]
    public delegate void _ICalroMexAxEvents_MouseEnterEventHandler();

    [ComVisible(false)]
    public delegate void _ICalroMexAxEvents_MouseLeaveEventHandler();

    [ComVisible(false)]
    public delegate void _ICalroMexAxEvents_MouseMoveEventHandler(MouseKeys mkflags, int x, int y, int width, int height);

    /// <summary>
    /// Pulse takes no arguments, matching the interface method at DispId 3.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ICalroMexAxEvents_PulseEventHandler();
}
