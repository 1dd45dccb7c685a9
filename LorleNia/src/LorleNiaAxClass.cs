/*
 * Declares the COM interop surface of a control that reports remotes and game controllers.
 * ILorleNiaAx carries the calls the program makes: connection and battery queries, plus the
 * RemoteEnabled and ConnectedRemotes properties. _ILorleNiaAxEvents lists the callbacks the
 * control raises. LorleNiaAxClass is the class a caller creates; it joins both sides, exposing the
 * calls as extern members and the callbacks as events. Events reach subscribers through the source
 * interface named on the class, so the event interface, the delegates and the event declarations
 * must agree in name and signature. RemoteType gives numeric codes to kinds of remote device.
 */
#pragma warning disable CS1591

namespace LorleNia
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Calls reach the control by DispId. These numbers must stay equal to the control's type
    /// library and to the matching extern members of LorleNiaAxClass.
    /// </summary>
    [ComImport()]
    [Guid("C81E8884-DF6E-4552-8BA3-C8FACE5C96F4")]
    [TypeLibType(4288)]
    public interface ILorleNiaAx
    {
        /// <summary>
        /// Reports whether the given Xbox 360 controller slot is connected. The controller is
        /// chosen by enum value, not by a RemoteInformation record.
        /// </summary>
        [DispId(2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool XBox360ControllerConnected([In] XBox360Controller Controller);
        
        /// <summary>
        /// Returns the battery level of one Xbox 360 controller, chosen by the same enum value used
        /// in XBox360ControllerConnected.
        /// </summary>
        [DispId(3)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        BatteryLevel XBox360GetBatteryLevel([In] XBox360Controller Controller);
        
        /// <summary>
        /// Unlike the event callbacks, which receive RemoteInformation by reference, this call
        /// passes the record in by value.
        /// </summary>
        [DispId(7)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        BatteryLevel GetBatteryLevel([In] RemoteInformation Remote);

        // Properties the program reads and sets; their DispIds are not in this source.
        bool RemoteEnabled { get; set; }

        /// <summary>
        /// Only a getter is declared, so managed code can read the list of connected remotes but
        /// cannot assign it.
        /// </summary>
        RemoteInformation[] ConnectedRemotes { get; }
    }
    
    /// <summary>
    /// Because this is an IDispatch interface, the control invokes each callback by its DispId. The
    /// numbers below, not the order of the methods, decide which handler runs, so reordering is
    /// harmless but renumbering misroutes events.
    /// </summary>
    [ComImport()]
    [Guid("6A7A9CDF-0178-4C15-8109-B15DB4B0DD8F")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(4096)]
    public interface _ILorleNiaAxEvents
    {
        
        /// <summary>
        /// Raised with a count and the affected remote passed by reference. PreserveSig keeps the
        /// void signature as is, with no HRESULT translation on the managed side.
        /// </summary>
        [DispId(1)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Detected([In] int Count, [In] ref RemoteInformation Remote);
        
        /// <summary>
        /// Same shape as Detected at DispId 1, so a handler written for one fits the other.
        /// </summary>
        [DispId(2)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Removed([In] int Count, [In] ref RemoteInformation Remote);
        
        /// <summary>
        /// The command text arrives as a COM BSTR and is marshaled to a managed string. nClicks
        /// carries how many clicks the control grouped into this event.
        /// </summary>
        [DispId(3)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Click([In, MarshalAs(UnmanagedType.BStr)] string Command, [In] int nClicks, [In] ref RemoteInformation Remote);
        
        /// <summary>
        /// ButtonDown, ButtonUp, ButtonPress and ButtonRelease share one shape: a BSTR command and
        /// the source remote. Only their DispIds tell them apart.
        /// </summary>
        [DispId(4)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ButtonDown([In, MarshalAs(UnmanagedType.BStr)] string Command, [In] ref RemoteInformation Remote);
        
        [DispId(5)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ButtonUp([In, MarshalAs(UnmanagedType.BStr)] string Command, [In] ref RemoteInformation Remote);
        
        [DispId(6)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ButtonPress([In, MarshalAs(UnmanagedType.BStr)] string Command, [In] ref RemoteInformation Remote);
        
        [DispId(7)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ButtonRelease([In, MarshalAs(UnmanagedType.BStr)] string Command, [In] ref RemoteInformation Remote);
        
        /// <summary>
        /// The Xbox 360 callbacks name the controller by enum value and pass no RemoteInformation,
        /// unlike the generic, Shuttle and Switch groups.
        /// </summary>
        [DispId(8)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void XBox360ButtonClick([In] XBox360Controller Controller, [In] XBox360Button Button, [In] int nClicks);
        
        [DispId(9)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void XBox360ButtonDown([In] XBox360Controller Controller, [In] XBox360Button Button);
        
        [DispId(10)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void XBox360ButtonUp([In] XBox360Controller Controller, [In] XBox360Button Button);
        
        [DispId(11)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void XBox360ButtonPress([In] XBox360Controller Controller, [In] XBox360Button Button);
        
        [DispId(12)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void XBox360ButtonRelease([In] XBox360Controller Controller, [In] XBox360Button Button);
        
        /// <summary>
        /// The trigger position arrives as an int, next to the enum value that says which trigger
        /// moved.
        /// </summary>
        [DispId(13)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void XBox360Trigger([In] XBox360Controller Controller, [In] XBox360Trigger Trigger, [In] int Value);
        
        /// <summary>
        /// The stick position arrives as two shorts, X then Y, for the stick named by the
        /// ThumbStick value.
        /// </summary>
        [DispId(14)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void XBox360Stick([In] XBox360Controller Controller, [In] ThumbStick Stick, [In] short X, short Y);
        
        /// <summary>
        /// Carries only the controller and the trigger, with no position value.
        /// </summary>
        [DispId(15)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void XBox360TriggerDblTap([In] XBox360Controller Controller, [In] XBox360Trigger Trigger);
        
        /// <summary>
        /// Adds a Direction to the stick identity, so the handler learns which way the stick was
        /// double-tapped.
        /// </summary>
        [DispId(16)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void XBox360StickDblTap([In] XBox360Controller Controller, [In] ThumbStick Stick, [In] Direction Direction);
        
        /// <summary>
        /// The Shuttle callbacks mirror the generic button events, but the button is named by a
        /// ShuttleButton enum value instead of a command string.
        /// </summary>
        [DispId(17)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ShuttleButtonClick([In] ShuttleButton Button, [In] int nClicks, [In] ref RemoteInformation Remote);
        
        [DispId(18)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ShuttleButtonDown([In] ShuttleButton Button, [In] ref RemoteInformation Remote);
        
        [DispId(19)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ShuttleButtonUp([In] ShuttleButton Button, [In] ref RemoteInformation Remote);
        
        [DispId(20)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ShuttleButtonPress([In] ShuttleButton Button, [In] ref RemoteInformation Remote);
        
        [DispId(21)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ShuttleButtonRelease([In] ShuttleButton Button, [In] ref RemoteInformation Remote);
        
        /// <summary>
        /// Jog wheel and ring movement both arrive as a single int together with the source remote.
        /// </summary>
        [DispId(22)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ShuttleJogWheel([In] int Value, [In] ref RemoteInformation Remote);
        
        [DispId(23)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ShuttleRing([In] int Value, [In] ref RemoteInformation Remote);
        
        /// <summary>
        /// The Switch button callbacks follow the Shuttle pattern, with SwitchButton in place of
        /// ShuttleButton.
        /// </summary>
        [DispId(24)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SwitchButtonClick([In] SwitchButton Button, [In] int nClicks, [In] ref RemoteInformation Remote);
        
        [DispId(25)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SwitchButtonDown([In] SwitchButton Button, [In] ref RemoteInformation Remote);
        
        [DispId(26)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SwitchButtonUp([In] SwitchButton Button, [In] ref RemoteInformation Remote);
        
        [DispId(27)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SwitchButtonPress([In] SwitchButton Button, [In] ref RemoteInformation Remote);
        
        [DispId(28)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SwitchButtonRelease([In] SwitchButton Button, [In] ref RemoteInformation Remote);
        
        /// <summary>
        /// Same X and Y layout as XBox360Stick, but the source is a RemoteInformation record passed
        /// by reference, not a controller enum.
        /// </summary>
        [DispId(29)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SwitchStick([In] ThumbStick Stick, [In] short X, short Y, [In] ref RemoteInformation Remote);
        
        [DispId(30)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SwitchStickDblTap([In] ThumbStick Stick, [In] Direction Direction, [In] ref RemoteInformation Remote);
    }
    
    /// <summary>
    /// The event source is given as a fully qualified type name in a null-separated list ending
    /// with a double null. Renaming the namespace or the event interface without updating this
    /// string stops event hookup. With no generated class interface, callers reach the methods
    /// through ILorleNiaAx or LorleNiaAx.
    /// </summary>
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("LorleNia._ILorleNiaAxEvents\0\0")]
    [Guid("D44E874F-1388-4C1F-844A-552A8EB7FF03")]
    [TypeLibType(34)]
    public class LorleNiaAxClass : ILorleNiaAx, LorleNiaAx, _ILorleNiaAxEvents_Event
    {
        
        /// <summary>
        /// These extern members repeat the DispIds of ILorleNiaAx. A different number here
        /// dispatches to a different control method.
        /// </summary>
        [DispId(2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern bool XBox360ControllerConnected([In] XBox360Controller Controller);
        
        /// <summary>
        /// The extern bodies are supplied by the runtime's COM interop, which forwards each call to
        /// the control under the DispId shown.
        /// </summary>
        [DispId(3)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern BatteryLevel XBox360GetBatteryLevel([In] XBox360Controller Controller);
        
        [DispId(7)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern BatteryLevel GetBatteryLevel([In] RemoteInformation Remote);

        /// <summary>
        /// Both get and set are declared, so assigning this property reaches the control as well as
        /// reading it.
        /// </summary>
        public virtual extern bool RemoteEnabled { get; set; }

        /// <summary>
        /// Read-only here, matching the getter-only declaration in ILorleNiaAx.
        /// </summary>
        public virtual extern RemoteInformation[] ConnectedRemotes { get; }

        /// <summary>
        /// Subscribing to any of these events attaches a sink for _ILorleNiaAxEvents to the control
        /// through the runtime's COM event support. Each delegate type must match the parameters of
        /// the callback method of the same name.
        /// </summary>
        public virtual extern event _ILorleNiaAxEvents_DetectedEventHandler Detected;
        public virtual extern event _ILorleNiaAxEvents_RemovedEventHandler Removed;
        public virtual extern event _ILorleNiaAxEvents_ClickEventHandler Click;
        public virtual extern event _ILorleNiaAxEvents_ButtonDownEventHandler ButtonDown;
        public virtual extern event _ILorleNiaAxEvents_ButtonUpEventHandler ButtonUp;
        public virtual extern event _ILorleNiaAxEvents_ButtonPressEventHandler ButtonPress;
        public virtual extern event _ILorleNiaAxEvents_ButtonReleaseEventHandler ButtonRelease;
        public virtual extern event _ILorleNiaAxEvents_XBox360ButtonClickEventHandler XBox360ButtonClick;
        public virtual extern event _ILorleNiaAxEvents_XBox360ButtonDownEventHandler XBox360ButtonDown;
        public virtual extern event _ILorleNiaAxEvents_XBox360ButtonUpEventHandler XBox360ButtonUp;
        public virtual extern event _ILorleNiaAxEvents_XBox360ButtonPressEventHandler XBox360ButtonPress;
        public virtual extern event _ILorleNiaAxEvents_XBox360ButtonReleaseEventHandler XBox360ButtonRelease;
        public virtual extern event _ILorleNiaAxEvents_XBox360TriggerEventHandler XBox360Trigger;
        public virtual extern event _ILorleNiaAxEvents_XBox360StickEventHandler XBox360Stick;
        public virtual extern event _ILorleNiaAxEvents_XBox360TriggerDblTapEventHandler XBox360TriggerDblTap;
        public virtual extern event _ILorleNiaAxEvents_XBox360StickDblTapEventHandler XBox360StickDblTap;
        public virtual extern event _ILorleNiaAxEvents_ShuttleButtonClickEventHandler ShuttleButtonClick;
        public virtual extern event _ILorleNiaAxEvents_ShuttleButtonDownEventHandler ShuttleButtonDown;
        public virtual extern event _ILorleNiaAxEvents_ShuttleButtonUpEventHandler ShuttleButtonUp;
        public virtual extern event _ILorleNiaAxEvents_ShuttleButtonPressEventHandler ShuttleButtonPress;
        public virtual extern event _ILorleNiaAxEvents_ShuttleButtonReleaseEventHandler ShuttleButtonRelease;
        public virtual extern event _ILorleNiaAxEvents_ShuttleJogWheelEventHandler ShuttleJogWheel;
        public virtual extern event _ILorleNiaAxEvents_ShuttleRingEventHandler ShuttleRing;
        public virtual extern event _ILorleNiaAxEvents_SwitchButtonClickEventHandler SwitchButtonClick;
        public virtual extern event _ILorleNiaAxEvents_SwitchButtonDownEventHandler SwitchButtonDown;
        public virtual extern event _ILorleNiaAxEvents_SwitchButtonUpEventHandler SwitchButtonUp;
        public virtual extern event _ILorleNiaAxEvents_SwitchButtonPressEventHandler SwitchButtonPress;
        public virtual extern event _ILorleNiaAxEvents_SwitchButtonReleaseEventHandler SwitchButtonRelease;
        public virtual extern event _ILorleNiaAxEvents_SwitchStickEventHandler SwitchStick;
        public virtual extern event _ILorleNiaAxEvents_SwitchStickDblTapEventHandler SwitchStickDblTap;
    }

    /// <summary>
    /// ComVisible(false) keeps this handler type out of what COM clients see. Its parameters copy
    /// XBox360StickDblTap exactly, so a mismatch would break marshaling of that event.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_XBox360StickDblTapEventHandler([In] XBox360Controller Controller, [In] ThumbStick Stick, [In] Direction Direction);

    /// <summary>
    /// Matches XBox360Stick at DispId 14, including the unattributed Y parameter.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_XBox360StickEventHandler([In] XBox360Controller Controller, [In] ThumbStick Stick, [In] short X, short Y);

    /// <summary>
    /// Device kind codes. The values are explicit, so adding a member in the middle does not shift
    /// the existing numbers.
    /// </summary>
    public enum RemoteType
    {
        /// <summary>
        /// Zero is the default of any enum field, so an unset RemoteType reads as NO_REMOTE.
        /// </summary>
        NO_REMOTE = 0,
        UNKNOWN_REMOTE = 1,
        COWBOY_REMOTE = 2,
        COMMANDO_PRO_REMOTE = 3,
        COMMANDO_PRO_V_1_8 = 4,
        COMMANDO_PRO_XOS_V_1_4 = 5,
        XOS_REMOTE = 6,
        UNKNOWN_COMMANDO_REMOTE = 7,
        /// <summary>
        /// XBOX_360_CONTROLLER is 8. The alias Xbox360 below resolves to this same value.
        /// </summary>
        XBOX_360_CONTROLLER = 8,
        COMMANDO_PRO_SERIAL = 9,
        DVSPORT_COMMANDO_PRO = 10,
        XOS_WESTWATER = 11,
        CONTOUR_SHUTTLE_PRO_V2 = 12,
        CONTOUR_SHUTTLE_XPRESS = 13,
        XKEYS_DESKTOP_USB = 14,
        XKEYS_XK_24 = 15,
        SWITCH_JOYCON_LEFT = 16,
        SWITCH_JOYCON_RIGHT = 17,
        SWITCH_PRO_CONTROLLER = 18,
        COWBOY_14_BUTTON_REMOTE = 19,
        // Names the callers use. Those with a counterpart above share its value; the others are
        // remotes this version does not report and come after the last one.
        CowboyRemote = COWBOY_REMOTE,
        /// <summary>
        /// Because each alias shares its value with a name above, a switch cannot list both names
        /// of a pair, and converting the value 3 to text may yield either name.
        /// </summary>
        CommandoPro = COMMANDO_PRO_REMOTE,
        SerialCommando = COMMANDO_PRO_SERIAL,
        DVSport = DVSPORT_COMMANDO_PRO,
        Xbox360 = XBOX_360_CONTROLLER,
        ShuttlePROv2 = CONTOUR_SHUTTLE_PRO_V2,
        ShuttleXpress = CONTOUR_SHUTTLE_XPRESS,
        /// <summary>
        /// From here on each name has its own number, and the values continue without gaps from 20.
        /// </summary>
        Keyboard = 20,
        HiBallX = 21,
        SerialCommandoExp = 22,
        SerialMiniXOS = 23,
        SerialStandardXOS = 24,
        USBMiniXOS = 25,
        /// <summary>
        /// The value is 26, in sequence with its neighbours, whatever the name's suffix suggests.
        /// </summary>
        XOS_29 = 26,
        ElecomRemote = 27,
        BronxRemote = 28,
        PC4 = 29,
        PC5 = 30,
        ChiHdTuner = 31,
        ChiHd3 = 32,
        /// <summary>
        /// ChiHd4, at 33, is the largest value in the enum, so any range check over RemoteType must
        /// reach it.
        /// </summary>
        ChiHd4 = 33,
    }
}
