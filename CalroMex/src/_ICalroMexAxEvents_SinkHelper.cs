#pragma warning disable 1591

namespace CalroMex
{
    /// <summary>
    /// COM event sink: the player calls these methods through the _ICalroMexAxEvents interface, and
    /// each forwards to its delegate field. ClassInterfaceType.None exposes only the implemented
    /// event interface to COM, not a generated class interface.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _ICalroMexAxEvents_SinkHelper : _ICalroMexAxEvents
    {
        /// <summary>
        /// Each handler field starts null and can be assigned or cleared separately. An event whose
        /// field is null is dropped without any error, so a sink can carry only the events that
        /// have subscribers.
        /// </summary>
        public _ICalroMexAxEvents_MediaAtStartEventHandler m_MediaAtStartDelegate;
        public _ICalroMexAxEvents_MediaAtEndEventHandler m_MediaAtEndDelegate;
        public _ICalroMexAxEvents_PulseEventHandler m_PulseDelegate;
        public _ICalroMexAxEvents_MessageEventHandler m_MessageDelegate;
        public _ICalroMexAxEvents_MouseButtonDownEventHandler m_MouseButtonDownDelegate;
        public _ICalroMexAxEvents_MouseButtonUpEventHandler m_MouseButtonUpDelegate;
        public _ICalroMexAxEvents_MouseDblClkEventHandler m_MouseDblClkDelegate;
        public _ICalroMexAxEvents_MouseMoveEventHandler m_MouseMoveDelegate;
        public _ICalroMexAxEvents_InitializedEventHandler m_InitializedDelegate;
        public _ICalroMexAxEvents_MouseEnterEventHandler m_MouseEnterDelegate;
        public _ICalroMexAxEvents_MouseLeaveEventHandler m_MouseLeaveDelegate;
        public _ICalroMexAxEvents_MediaPausedInternallyEventHandler m_MediaPausedInternallyDelegate;
        public _ICalroMexAxEvents_FullScreenVisibilityChangedEventHandler m_FullScreenVisibilityChangedDelegate;
        public _ICalroMexAxEvents_MetadataEventHandler m_MetadataDelegate;
        /// <summary>
        /// An int kept for whoever sets up the sink. It starts at zero, and nothing in this class
        /// reads or changes it after construction.
        /// </summary>
        public int m_dwCookie;

        public void MediaAtStart()
        {
            if (m_MediaAtStartDelegate != null) m_MediaAtStartDelegate();
        }

        public void MediaAtEnd()
        {
            if (m_MediaAtEndDelegate != null) m_MediaAtEndDelegate();
        }

        public void Pulse()
        {
            if (m_PulseDelegate != null) m_PulseDelegate();
        }

        /// <summary>
        /// The text is passed to the handler as received. A null string is forwarded as null.
        /// </summary>
        public void Message(string text)
        {
            if (m_MessageDelegate != null) m_MessageDelegate(text);
        }

        /// <summary>
        /// The keys value and all four coordinates go to the handler unchanged. The sink does no
        /// conversion between the x/y pair and the screenX/screenY pair.
        /// </summary>
        public void MouseButtonDown(MouseKeys keys, int x, int y, int screenX, int screenY)
        {
            if (m_MouseButtonDownDelegate != null) m_MouseButtonDownDelegate(keys, x, y, screenX, screenY);
        }

        public void MouseButtonUp(MouseKeys keys, int x, int y, int screenX, int screenY)
        {
            if (m_MouseButtonUpDelegate != null) m_MouseButtonUpDelegate(keys, x, y, screenX, screenY);
        }

        public void MouseDblClk(MouseKeys keys, int x, int y, int screenX, int screenY)
        {
            if (m_MouseDblClkDelegate != null) m_MouseDblClkDelegate(keys, x, y, screenX, screenY);
        }

        public void MouseMove(MouseKeys keys, int x, int y, int screenX, int screenY)
        {
            if (m_MouseMoveDelegate != null) m_MouseMoveDelegate(keys, x, y, screenX, screenY);
        }

        public void Initialized()
        {
            if (m_InitializedDelegate != null) m_InitializedDelegate();
        }

        public void MouseEnter()
        {
            if (m_MouseEnterDelegate != null) m_MouseEnterDelegate();
        }

        public void MouseLeave()
        {
            if (m_MouseLeaveDelegate != null) m_MouseLeaveDelegate();
        }

        public void MediaPausedInternally()
        {
            if (m_MediaPausedInternallyDelegate != null) m_MediaPausedInternallyDelegate();
        }

        /// <summary>
        /// The visible flag reaches the handler as given, so its meaning comes from whatever raises
        /// the event.
        /// </summary>
        public void FullScreenVisibilityChanged(bool visible)
        {
            if (m_FullScreenVisibilityChangedDelegate != null) m_FullScreenVisibilityChangedDelegate(visible);
        }

        /// <summary>
        /// metadata is passed by reference. Any changes the handler makes to the struct are written
        /// back to the caller's variable when the handler returns. With no handler, the struct is
        /// left as it came in.
        /// </summary>
        public void Metadata(ref Metadata metadata)
        {
            if (m_MetadataDelegate != null) m_MetadataDelegate(ref metadata);
        }

        /// <summary>
        /// Internal, so only code in the same assembly can create a sink. The assignments repeat
        /// the runtime's default field values, so a new instance has no handlers and a cookie of
        /// zero.
        /// </summary>
        internal _ICalroMexAxEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_MediaAtStartDelegate = null;
            m_MediaAtEndDelegate = null;
            m_PulseDelegate = null;
            m_MessageDelegate = null;
            m_MouseButtonDownDelegate = null;
            m_MouseButtonUpDelegate = null;
            m_MouseDblClkDelegate = null;
            m_MouseMoveDelegate = null;
            m_InitializedDelegate = null;
            m_MouseEnterDelegate = null;
            m_MouseLeaveDelegate = null;
            m_MediaPausedInternallyDelegate = null;
            m_FullScreenVisibilityChangedDelegate = null;
            m_MetadataDelegate = null;
        }
    }
}
