#pragma warning disable 1591

namespace stdole
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// OLE picture dispinterface that ICalroMexAx takes for overlays.
    /// </summary>
    [ComImport]
    [Guid("7BF80981-BF32-101A-8BBB-00AA00300CAB")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IPictureDisp
    {
    }
}

namespace CalroMex
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Events of the player as .NET events with the raw arguments of _ICalroMexAxEvents.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _ICalroMexAxEvents_Event
    {
        event _ICalroMexAxEvents_MediaAtStartEventHandler MediaAtStart;
        event _ICalroMexAxEvents_MediaAtEndEventHandler MediaAtEnd;
        event _ICalroMexAxEvents_PulseEventHandler Pulse;
        event _ICalroMexAxEvents_MessageEventHandler Message;
        event _ICalroMexAxEvents_MouseButtonDownEventHandler MouseButtonDown;
        event _ICalroMexAxEvents_MouseButtonUpEventHandler MouseButtonUp;
        event _ICalroMexAxEvents_MouseDblClkEventHandler MouseDblClk;
        event _ICalroMexAxEvents_MouseMoveEventHandler MouseMove;
        event _ICalroMexAxEvents_InitializedEventHandler Initialized;
        event _ICalroMexAxEvents_MouseEnterEventHandler MouseEnter;
        event _ICalroMexAxEvents_MouseLeaveEventHandler MouseLeave;
        event _ICalroMexAxEvents_MediaPausedInternallyEventHandler MediaPausedInternally;
        event _ICalroMexAxEvents_FullScreenVisibilityChangedEventHandler FullScreenVisibilityChanged;
        event _ICalroMexAxEvents_MetadataEventHandler Metadata;
    }

    /// <summary>
    /// The player's class interface: its methods and properties plus its events. The control
    /// object registered as ProgId CalroMex.CalroMexAx implements it.
    /// </summary>
    [ComImport]
    [Guid("7450171D-CE0E-4F44-8018-626D5BC8D4B1")]
    [CoClass(typeof(CalroMexAxClass))]
    public interface CalroMexAx : ICalroMexAx, _ICalroMexAxEvents_Event
    {
    }

    /// <summary>
    /// Frame type the index reports for its own key frames, apart from the picture types of
    /// FrameType.
    /// </summary>
    public enum VideoFrameType
    {
        NRT_VIDEO_FRAME_TYPE_INDEX_IFRAME = 4
    }
}
