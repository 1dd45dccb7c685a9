// Stands in for the LorleNia input-device hub ActiveX control (LorleNia.dll, ProgId LorleNia.LorleNiaAx),
// which reads Xbox 360 pads, jog-shuttles, X-keys and remotes. No device is read here: the hub reports
// no connected devices and raises no events; it keeps RemoteEnabled.
#pragma warning disable 67 // the events have no source here

namespace LorleNiaStandIn
{
    using System.Runtime.InteropServices;
    using LorleNia;

    [ProgId("LorleNia.LorleNiaAx")]
    [ClassInterface(ClassInterfaceType.None)]
    public class LorleNiaAxStandIn : LorleNia.LorleNiaAx
    {
        public LorleNiaAxStandIn()
        {
            RemoteEnabled = true;
        }

        public bool RemoteEnabled { get; set; }

        public RemoteInformation[] ConnectedRemotes { get { return new RemoteInformation[0]; } }

        public bool XBox360ControllerConnected(XBox360Controller Controller) { return false; }

        public BatteryLevel XBox360GetBatteryLevel(XBox360Controller Controller) { return BatteryLevel.BATTERY_LEVEL_EMPTY; }

        public BatteryLevel GetBatteryLevel(RemoteInformation Remote) { return BatteryLevel.BATTERY_LEVEL_EMPTY; }

        public event _ILorleNiaAxEvents_DetectedEventHandler Detected;
        public event _ILorleNiaAxEvents_RemovedEventHandler Removed;
        public event _ILorleNiaAxEvents_ClickEventHandler Click;
        public event _ILorleNiaAxEvents_ButtonDownEventHandler ButtonDown;
        public event _ILorleNiaAxEvents_ButtonUpEventHandler ButtonUp;
        public event _ILorleNiaAxEvents_ButtonPressEventHandler ButtonPress;
        public event _ILorleNiaAxEvents_ButtonReleaseEventHandler ButtonRelease;
        public event _ILorleNiaAxEvents_XBox360ButtonClickEventHandler XBox360ButtonClick;
        public event _ILorleNiaAxEvents_XBox360ButtonDownEventHandler XBox360ButtonDown;
        public event _ILorleNiaAxEvents_XBox360ButtonUpEventHandler XBox360ButtonUp;
        public event _ILorleNiaAxEvents_XBox360ButtonPressEventHandler XBox360ButtonPress;
        public event _ILorleNiaAxEvents_XBox360ButtonReleaseEventHandler XBox360ButtonRelease;
        public event _ILorleNiaAxEvents_XBox360TriggerEventHandler XBox360Trigger;
        public event _ILorleNiaAxEvents_XBox360StickEventHandler XBox360Stick;
        public event _ILorleNiaAxEvents_XBox360TriggerDblTapEventHandler XBox360TriggerDblTap;
        public event _ILorleNiaAxEvents_XBox360StickDblTapEventHandler XBox360StickDblTap;
        public event _ILorleNiaAxEvents_ShuttleButtonClickEventHandler ShuttleButtonClick;
        public event _ILorleNiaAxEvents_ShuttleButtonDownEventHandler ShuttleButtonDown;
        public event _ILorleNiaAxEvents_ShuttleButtonUpEventHandler ShuttleButtonUp;
        public event _ILorleNiaAxEvents_ShuttleButtonPressEventHandler ShuttleButtonPress;
        public event _ILorleNiaAxEvents_ShuttleButtonReleaseEventHandler ShuttleButtonRelease;
        public event _ILorleNiaAxEvents_ShuttleJogWheelEventHandler ShuttleJogWheel;
        public event _ILorleNiaAxEvents_ShuttleRingEventHandler ShuttleRing;
        public event _ILorleNiaAxEvents_SwitchButtonClickEventHandler SwitchButtonClick;
        public event _ILorleNiaAxEvents_SwitchButtonDownEventHandler SwitchButtonDown;
        public event _ILorleNiaAxEvents_SwitchButtonUpEventHandler SwitchButtonUp;
        public event _ILorleNiaAxEvents_SwitchButtonPressEventHandler SwitchButtonPress;
        public event _ILorleNiaAxEvents_SwitchButtonReleaseEventHandler SwitchButtonRelease;
        public event _ILorleNiaAxEvents_SwitchStickEventHandler SwitchStick;
        public event _ILorleNiaAxEvents_SwitchStickDblTapEventHandler SwitchStickDblTap;
    }
}
