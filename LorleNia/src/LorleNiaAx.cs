#pragma warning disable CS1591

namespace LorleNia
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// One connected input device, as the hub reports it in its events and ConnectedRemotes.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct RemoteInformation
    {
        public RemoteType Remote;
    }

    /// <summary>
    /// Xbox 360 pad number. The callers name the first pad in several ways; each name has its value.
    /// </summary>
    public enum XBox360Controller
    {
        XBox360Controller1 = 0,
        XBox360Controller_One = XBox360Controller1,
        XBox360_1 = XBox360Controller1,
        XBox360_Controller_1 = XBox360Controller1,
        eXBox360Controller1 = XBox360Controller1,
        Controller1 = XBox360Controller1,
        Primary = XBox360Controller1,
        xbCont1 = XBox360Controller1
    }

    /// <summary>
    /// Xbox 360 pad buttons as XInput button bits (the callers also test these numbers, e.g. 256
    /// and 512 for the shoulders, 5 for up-left). Diagonals are the two directions together.
    /// </summary>
    public enum XBox360Button
    {
        DPAD_UP = 0x0001,
        DPAD_DOWN = 0x0002,
        DPAD_LEFT = 0x0004,
        DPAD_RIGHT = 0x0008,
        DPAD_UP_LEFT = DPAD_UP | DPAD_LEFT,
        DPAD_UP_RIGHT = DPAD_UP | DPAD_RIGHT,
        DPAD_DOWN_LEFT = DPAD_DOWN | DPAD_LEFT,
        DPAD_DOWN_RIGHT = DPAD_DOWN | DPAD_RIGHT,
        START = 0x0010,
        BACK = 0x0020,
        LEFT_THUMB = 0x0040,
        RIGHT_THUMB = 0x0080,
        LEFT_SHOULDER = 0x0100,
        RIGHT_SHOULDER = 0x0200,
        A = 0x1000,
        B = 0x2000,
        X = 0x4000,
        Y = 0x8000,
        // Other spellings the callers use (Visual Basic ignores case, so XBox360_A is XBOX360_A)
        up = DPAD_UP,
        down = DPAD_DOWN,
        left = DPAD_LEFT,
        right = DPAD_RIGHT,
        XBOX360_DPAD_UP = DPAD_UP,
        XBOX360_DPAD_DOWN = DPAD_DOWN,
        XBOX360_DPAD_LEFT = DPAD_LEFT,
        XBOX360_DPAD_RIGHT = DPAD_RIGHT,
        XBOX360_DPAD_UP_LEFT = DPAD_UP_LEFT,
        XBOX360_DPAD_UP_RIGHT = DPAD_UP_RIGHT,
        XBOX360_DPAD_DOWN_LEFT = DPAD_DOWN_LEFT,
        XBOX360_DPAD_DOWN_RIGHT = DPAD_DOWN_RIGHT,
        XBOX360_START = START,
        XBOX360_BACK = BACK,
        XBOX360_LEFT_SHOULDER = LEFT_SHOULDER,
        XBOX360_RIGHT_SHOULDER = RIGHT_SHOULDER,
        XBOX360_A = A,
        XBOX360_B = B,
        XBOX360_X = X,
        XBox360_A_Button = A,
        XBox360_B_Button = B,
        XBox360Button_Up = DPAD_UP,
        XBox360Button_Down = DPAD_DOWN,
        XBox360Button_Left = DPAD_LEFT,
        XBox360Button_Right = DPAD_RIGHT,
        XBox360Button_Back = BACK,
        XBox360Button_X = X,
        XBox360Button_LeftStick = LEFT_THUMB,
        XBox360Button_RightStick = RIGHT_THUMB
    }

    public enum XBox360Trigger
    {
        Left = 0,
        Right = 1,
        XBox360TriggerLeft = Left,
        XBox360TriggerRight = Right,
        XBOX360_shoulder_left = Left,
        XBOX360_shoulder_right = Right
    }

    /// <summary>
    /// Same values as XBox360Stick (the callers also test 0 and 1).
    /// </summary>
    public enum ThumbStick
    {
        LEFT = XBox360Stick.LEFT_STICK,
        RIGHT = XBox360Stick.RIGHT_STICK,
        XBOX360_left = LEFT,
        XBOX360_right = RIGHT
    }

    /// <summary>
    /// Direction of a stick double tap. The callers name no member.
    /// </summary>
    public enum Direction
    {
    }

    /// <summary>
    /// Jog-shuttle buttons as bits. Where a caller tests a number for the action another caller
    /// names (Form1 and PlaySelectorControl of CalmeTia), the name has that number. The ShuttleXpress
    /// names are its own buttons. shtlbtnJogSetDirection, the wheel knob and the OneTouch buttons
    /// have no number in any caller; they get free bits.
    /// </summary>
    public enum ShuttleButton
    {
        shtlbtn4 = 0x100,
        shtlbtnShuttleInOut = 0x200,
        shtlbtnJogSetDirection = 0x400,
        shtlbtn5 = 0x1000,
        shtlbtn2 = 0x2000,
        shtlbtn3 = 0x4000,
        shtlbtnPrevFile = 0x8000,
        shtlbtnFullScreen = 0x10000,
        shtlbtnSetPauseMode = 0x20000,
        shtlbtnIns = 0x40000,
        shtlbtnNextFile = 0x80000,
        shtlbtnWheelKnob = 0x100000,
        OneTouch10 = 0x200000,
        OneTouch11 = 0x400000,
        OneTouch12 = 0x800000,
        OneTouch13 = 0x1000000,
        OneTouch20 = 0x2000000,
        OneTouch21 = 0x4000000,
        OneTouch22 = 0x8000000,
        OneTouch23 = 0x10000000,
        // Other spellings the callers use: 5 jumps back like the wheel knob, 7 is slow-motion mode
        ShuttleButton_5 = shtlbtnWheelKnob,
        ShuttleButton_7 = shtlbtnJogSetDirection
    }

    /// <summary>
    /// Joy-Con buttons. The callers name no member.
    /// </summary>
    public enum SwitchButton
    {
    }

    /// <summary>
    /// Same levels as XBox360BatteryLevel; GarnoNex shows them by index 0 to 3 (empty to full).
    /// </summary>
    public enum BatteryLevel
    {
        BATTERY_LEVEL_EMPTY = XBox360BatteryLevel.BATTERY_LEVEL_EMPTY,
        BATTERY_LEVEL_LOW = XBox360BatteryLevel.BATTERY_LEVEL_LOW,
        BATTERY_LEVEL_MEDIUM = XBox360BatteryLevel.BATTERY_LEVEL_MEDIUM,
        BATTERY_LEVEL_FULL = XBox360BatteryLevel.BATTERY_LEVEL_FULL
    }

    /// <summary>
    /// Events of the hub as .NET events with the raw arguments of _ILorleNiaAxEvents.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _ILorleNiaAxEvents_Event
    {
        event _ILorleNiaAxEvents_DetectedEventHandler Detected;
        event _ILorleNiaAxEvents_RemovedEventHandler Removed;
        event _ILorleNiaAxEvents_ClickEventHandler Click;
        event _ILorleNiaAxEvents_ButtonDownEventHandler ButtonDown;
        event _ILorleNiaAxEvents_ButtonUpEventHandler ButtonUp;
        event _ILorleNiaAxEvents_ButtonPressEventHandler ButtonPress;
        event _ILorleNiaAxEvents_ButtonReleaseEventHandler ButtonRelease;
        event _ILorleNiaAxEvents_XBox360ButtonClickEventHandler XBox360ButtonClick;
        event _ILorleNiaAxEvents_XBox360ButtonDownEventHandler XBox360ButtonDown;
        event _ILorleNiaAxEvents_XBox360ButtonUpEventHandler XBox360ButtonUp;
        event _ILorleNiaAxEvents_XBox360ButtonPressEventHandler XBox360ButtonPress;
        event _ILorleNiaAxEvents_XBox360ButtonReleaseEventHandler XBox360ButtonRelease;
        event _ILorleNiaAxEvents_XBox360TriggerEventHandler XBox360Trigger;
        event _ILorleNiaAxEvents_XBox360StickEventHandler XBox360Stick;
        event _ILorleNiaAxEvents_XBox360TriggerDblTapEventHandler XBox360TriggerDblTap;
        event _ILorleNiaAxEvents_XBox360StickDblTapEventHandler XBox360StickDblTap;
        event _ILorleNiaAxEvents_ShuttleButtonClickEventHandler ShuttleButtonClick;
        event _ILorleNiaAxEvents_ShuttleButtonDownEventHandler ShuttleButtonDown;
        event _ILorleNiaAxEvents_ShuttleButtonUpEventHandler ShuttleButtonUp;
        event _ILorleNiaAxEvents_ShuttleButtonPressEventHandler ShuttleButtonPress;
        event _ILorleNiaAxEvents_ShuttleButtonReleaseEventHandler ShuttleButtonRelease;
        event _ILorleNiaAxEvents_ShuttleJogWheelEventHandler ShuttleJogWheel;
        event _ILorleNiaAxEvents_ShuttleRingEventHandler ShuttleRing;
        event _ILorleNiaAxEvents_SwitchButtonClickEventHandler SwitchButtonClick;
        event _ILorleNiaAxEvents_SwitchButtonDownEventHandler SwitchButtonDown;
        event _ILorleNiaAxEvents_SwitchButtonUpEventHandler SwitchButtonUp;
        event _ILorleNiaAxEvents_SwitchButtonPressEventHandler SwitchButtonPress;
        event _ILorleNiaAxEvents_SwitchButtonReleaseEventHandler SwitchButtonRelease;
        event _ILorleNiaAxEvents_SwitchStickEventHandler SwitchStick;
        event _ILorleNiaAxEvents_SwitchStickDblTapEventHandler SwitchStickDblTap;
    }

    /// <summary>
    /// The hub's class interface: its methods and properties plus its events. The control object
    /// registered as ProgId LorleNia.LorleNiaAx implements it.
    /// </summary>
    [ComImport]
    [Guid("C81E8884-DF6E-4552-8BA3-C8FACE5C96F4")]
    [CoClass(typeof(LorleNiaAxClass))]
    public interface LorleNiaAx : ILorleNiaAx, _ILorleNiaAxEvents_Event
    {
    }

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_DetectedEventHandler(int Count, ref RemoteInformation Remote);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_RemovedEventHandler(int Count, ref RemoteInformation Remote);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_ClickEventHandler(string Command, int nClicks, ref RemoteInformation Remote);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_ButtonDownEventHandler(string Command, ref RemoteInformation Remote);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_ButtonUpEventHandler(string Command, ref RemoteInformation Remote);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_ButtonPressEventHandler(string Command, ref RemoteInformation Remote);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_ButtonReleaseEventHandler(string Command, ref RemoteInformation Remote);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_XBox360ButtonClickEventHandler(XBox360Controller Controller, XBox360Button Button, int nClicks);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_XBox360ButtonDownEventHandler(XBox360Controller Controller, XBox360Button Button);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_XBox360ButtonUpEventHandler(XBox360Controller Controller, XBox360Button Button);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_XBox360ButtonPressEventHandler(XBox360Controller Controller, XBox360Button Button);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_XBox360ButtonReleaseEventHandler(XBox360Controller Controller, XBox360Button Button);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_XBox360TriggerEventHandler(XBox360Controller Controller, XBox360Trigger Trigger, int Value);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_XBox360TriggerDblTapEventHandler(XBox360Controller Controller, XBox360Trigger Trigger);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_ShuttleButtonClickEventHandler(ShuttleButton Button, int nClicks, ref RemoteInformation Remote);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_ShuttleButtonDownEventHandler(ShuttleButton Button, ref RemoteInformation Remote);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_ShuttleButtonUpEventHandler(ShuttleButton Button, ref RemoteInformation Remote);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_ShuttleButtonPressEventHandler(ShuttleButton Button, ref RemoteInformation Remote);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_ShuttleButtonReleaseEventHandler(ShuttleButton Button, ref RemoteInformation Remote);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_ShuttleJogWheelEventHandler(int Value, ref RemoteInformation Remote);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_ShuttleRingEventHandler(int Value, ref RemoteInformation Remote);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_SwitchButtonClickEventHandler(SwitchButton Button, int nClicks, ref RemoteInformation Remote);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_SwitchButtonDownEventHandler(SwitchButton Button, ref RemoteInformation Remote);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_SwitchButtonUpEventHandler(SwitchButton Button, ref RemoteInformation Remote);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_SwitchButtonPressEventHandler(SwitchButton Button, ref RemoteInformation Remote);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_SwitchButtonReleaseEventHandler(SwitchButton Button, ref RemoteInformation Remote);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_SwitchStickEventHandler(ThumbStick Stick, short X, short Y, ref RemoteInformation Remote);

    [ComVisible(false)]
    public delegate void _ILorleNiaAxEvents_SwitchStickDblTapEventHandler(ThumbStick Stick, Direction Direction, ref RemoteInformation Remote);
}
