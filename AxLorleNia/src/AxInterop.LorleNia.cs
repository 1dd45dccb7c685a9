/*
 * Forwards every callback of the LorleNia._ILorleNiaAxEvents COM event interface to an
 * AxLorleNiaAx parent. Each method packs its arguments into a matching _ILorleNiaAxEvents_*Event
 * object and passes it to the parent's RaiseOn method, with the parent as sender. For callbacks
 * that take a ref RemoteInformation, the method reads e.remote back into the ref parameter once
 * the raise call returns, so a change stored in the event object reaches the caller. The XBox360
 * callbacks have no such parameter and return nothing. Warning 1591 (missing XML documentation on
 * public members) is switched off for everything up to the closing restore.
 */
#pragma warning disable 1591

namespace AxLorleNia {
    
    
    /// <summary>
    /// ClassInterfaceType.None means no class interface is exposed to COM, so COM clients can reach
    /// this object only through the interfaces it implements, here _ILorleNiaAxEvents.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxLorleNiaAxEventMulticaster : LorleNia._ILorleNiaAxEvents {
        
        /// <summary>
        /// Receives every forwarded event and serves as the sender in each one; it is set once in
        /// the constructor and never null-checked, so a null value makes every callback throw
        /// NullReferenceException.
        /// </summary>
        private AxLorleNia.AxLorleNiaAx parent;
        
        /// <summary>
        /// The multicaster holds only a reference to the parent, so all event state lives in the
        /// per-call event objects and in the parent.
        /// </summary>
        public AxLorleNiaAxEventMulticaster(AxLorleNia.AxLorleNiaAx parent) {
            this.parent = parent;
        }
        
        /// <summary>
        /// Wraps the incoming count and remote in a new event object, raises it on the parent, then
        /// copies the event's remote field back into the ref parameter.
        /// </summary>
        public virtual void Detected(int count, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_DetectedEvent e = new _ILorleNiaAxEvents_DetectedEvent(count, remote);
            this.parent.RaiseOnDetected(this.parent, e);
            // This copy-back is the only way a value assigned to e.remote during the raise call
            // reaches the COM caller; without it, the ref parameter would keep the value it came
            // in with.
            remote = e.remote;
        }
        
        /// <summary>
        /// Same flow as Detected: count and remote go in, and e.remote is written back after
        /// RaiseOnRemoved returns.
        /// </summary>
        public virtual void Removed(int count, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_RemovedEvent e = new _ILorleNiaAxEvents_RemovedEvent(count, remote);
            this.parent.RaiseOnRemoved(this.parent, e);
            remote = e.remote;
        }
        
        /// <summary>
        /// Unlike the other callbacks, this one calls RaiseOnClickEvent rather than a name that
        /// matches the callback; command, nClicks and remote are passed through unchanged before
        /// remote is copied back.
        /// </summary>
        public virtual void Click(string command, int nClicks, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_ClickEvent e = new _ILorleNiaAxEvents_ClickEvent(command, nClicks, remote);
            this.parent.RaiseOnClickEvent(this.parent, e);
            remote = e.remote;
        }
        
        /// <summary>
        /// The four button callbacks each carry only the command string and remote, and differ only
        /// in the event type and the RaiseOn method they use; each copies remote back.
        /// </summary>
        public virtual void ButtonDown(string command, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_ButtonDownEvent e = new _ILorleNiaAxEvents_ButtonDownEvent(command, remote);
            this.parent.RaiseOnButtonDown(this.parent, e);
            remote = e.remote;
        }
        
        /// <summary>
        /// Forwards to RaiseOnButtonUp with the same copy-back of remote.
        /// </summary>
        public virtual void ButtonUp(string command, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_ButtonUpEvent e = new _ILorleNiaAxEvents_ButtonUpEvent(command, remote);
            this.parent.RaiseOnButtonUp(this.parent, e);
            remote = e.remote;
        }
        
        /// <summary>
        /// Forwards to RaiseOnButtonPress with the same copy-back of remote.
        /// </summary>
        public virtual void ButtonPress(string command, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_ButtonPressEvent e = new _ILorleNiaAxEvents_ButtonPressEvent(command, remote);
            this.parent.RaiseOnButtonPress(this.parent, e);
            remote = e.remote;
        }
        
        /// <summary>
        /// Forwards to RaiseOnButtonRelease with the same copy-back of remote.
        /// </summary>
        public virtual void ButtonRelease(string command, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_ButtonReleaseEvent e = new _ILorleNiaAxEvents_ButtonReleaseEvent(command, remote);
            this.parent.RaiseOnButtonRelease(this.parent, e);
            remote = e.remote;
        }
        
        /// <summary>
        /// The XBox360 callbacks identify the source by controller instead of a RemoteInformation,
        /// so nothing is written back and the event object is not used again after the raise call.
        /// </summary>
        public virtual void XBox360ButtonClick(LorleNia.XBox360Controller controller, LorleNia.XBox360Button button, int nClicks) {
            _ILorleNiaAxEvents_XBox360ButtonClickEvent e = new _ILorleNiaAxEvents_XBox360ButtonClickEvent(controller, button, nClicks);
            this.parent.RaiseOnXBox360ButtonClick(this.parent, e);
        }
        
        /// <summary>
        /// Passes only controller and button, with no click count.
        /// </summary>
        public virtual void XBox360ButtonDown(LorleNia.XBox360Controller controller, LorleNia.XBox360Button button) {
            _ILorleNiaAxEvents_XBox360ButtonDownEvent e = new _ILorleNiaAxEvents_XBox360ButtonDownEvent(controller, button);
            this.parent.RaiseOnXBox360ButtonDown(this.parent, e);
        }
        
        /// <summary>
        /// Passes only controller and button to RaiseOnXBox360ButtonUp.
        /// </summary>
        public virtual void XBox360ButtonUp(LorleNia.XBox360Controller controller, LorleNia.XBox360Button button) {
            _ILorleNiaAxEvents_XBox360ButtonUpEvent e = new _ILorleNiaAxEvents_XBox360ButtonUpEvent(controller, button);
            this.parent.RaiseOnXBox360ButtonUp(this.parent, e);
        }
        
        /// <summary>
        /// Passes only controller and button to RaiseOnXBox360ButtonPress.
        /// </summary>
        public virtual void XBox360ButtonPress(LorleNia.XBox360Controller controller, LorleNia.XBox360Button button) {
            _ILorleNiaAxEvents_XBox360ButtonPressEvent e = new _ILorleNiaAxEvents_XBox360ButtonPressEvent(controller, button);
            this.parent.RaiseOnXBox360ButtonPress(this.parent, e);
        }
        
        /// <summary>
        /// Passes only controller and button to RaiseOnXBox360ButtonRelease.
        /// </summary>
        public virtual void XBox360ButtonRelease(LorleNia.XBox360Controller controller, LorleNia.XBox360Button button) {
            _ILorleNiaAxEvents_XBox360ButtonReleaseEvent e = new _ILorleNiaAxEvents_XBox360ButtonReleaseEvent(controller, button);
            this.parent.RaiseOnXBox360ButtonRelease(this.parent, e);
        }
        
        /// <summary>
        /// The trigger value is forwarded exactly as received, without clamping or scaling.
        /// </summary>
        public virtual void XBox360Trigger(LorleNia.XBox360Controller controller, LorleNia.XBox360Trigger trigger, int value) {
            _ILorleNiaAxEvents_XBox360TriggerEvent e = new _ILorleNiaAxEvents_XBox360TriggerEvent(controller, trigger, value);
            this.parent.RaiseOnXBox360Trigger(this.parent, e);
        }
        
        /// <summary>
        /// Both stick axes travel as short values, unchanged, in one event, so a handler gets x and
        /// y together rather than as separate events.
        /// </summary>
        public virtual void XBox360Stick(LorleNia.XBox360Controller controller, LorleNia.ThumbStick stick, short x, short y) {
            _ILorleNiaAxEvents_XBox360StickEvent e = new _ILorleNiaAxEvents_XBox360StickEvent(controller, stick, x, y);
            this.parent.RaiseOnXBox360Stick(this.parent, e);
        }
        
        /// <summary>
        /// Forwards only the controller and the trigger that was double-tapped.
        /// </summary>
        public virtual void XBox360TriggerDblTap(LorleNia.XBox360Controller controller, LorleNia.XBox360Trigger trigger) {
            _ILorleNiaAxEvents_XBox360TriggerDblTapEvent e = new _ILorleNiaAxEvents_XBox360TriggerDblTapEvent(controller, trigger);
            this.parent.RaiseOnXBox360TriggerDblTap(this.parent, e);
        }
        
        /// <summary>
        /// Adds the direction of the double tap alongside the controller and stick.
        /// </summary>
        public virtual void XBox360StickDblTap(LorleNia.XBox360Controller controller, LorleNia.ThumbStick stick, LorleNia.Direction direction) {
            _ILorleNiaAxEvents_XBox360StickDblTapEvent e = new _ILorleNiaAxEvents_XBox360StickDblTapEvent(controller, stick, direction);
            this.parent.RaiseOnXBox360StickDblTap(this.parent, e);
        }
        
        /// <summary>
        /// The Shuttle callbacks go back to the RemoteInformation pattern: after each raise call,
        /// e.remote is assigned back to the ref parameter.
        /// </summary>
        public virtual void ShuttleButtonClick(LorleNia.ShuttleButton button, int nClicks, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_ShuttleButtonClickEvent e = new _ILorleNiaAxEvents_ShuttleButtonClickEvent(button, nClicks, remote);
            this.parent.RaiseOnShuttleButtonClick(this.parent, e);
            remote = e.remote;
        }
        
        /// <summary>
        /// Forwards button and remote to RaiseOnShuttleButtonDown, then copies remote back.
        /// </summary>
        public virtual void ShuttleButtonDown(LorleNia.ShuttleButton button, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_ShuttleButtonDownEvent e = new _ILorleNiaAxEvents_ShuttleButtonDownEvent(button, remote);
            this.parent.RaiseOnShuttleButtonDown(this.parent, e);
            remote = e.remote;
        }
        
        /// <summary>
        /// Forwards button and remote to RaiseOnShuttleButtonUp, then copies remote back.
        /// </summary>
        public virtual void ShuttleButtonUp(LorleNia.ShuttleButton button, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_ShuttleButtonUpEvent e = new _ILorleNiaAxEvents_ShuttleButtonUpEvent(button, remote);
            this.parent.RaiseOnShuttleButtonUp(this.parent, e);
            remote = e.remote;
        }
        
        /// <summary>
        /// Forwards button and remote to RaiseOnShuttleButtonPress, then copies remote back.
        /// </summary>
        public virtual void ShuttleButtonPress(LorleNia.ShuttleButton button, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_ShuttleButtonPressEvent e = new _ILorleNiaAxEvents_ShuttleButtonPressEvent(button, remote);
            this.parent.RaiseOnShuttleButtonPress(this.parent, e);
            remote = e.remote;
        }
        
        /// <summary>
        /// Forwards button and remote to RaiseOnShuttleButtonRelease, then copies remote back.
        /// </summary>
        public virtual void ShuttleButtonRelease(LorleNia.ShuttleButton button, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_ShuttleButtonReleaseEvent e = new _ILorleNiaAxEvents_ShuttleButtonReleaseEvent(button, remote);
            this.parent.RaiseOnShuttleButtonRelease(this.parent, e);
            remote = e.remote;
        }
        
        /// <summary>
        /// The jog wheel value is passed on unchanged; any range or sign meaning is left to the
        /// event handlers.
        /// </summary>
        public virtual void ShuttleJogWheel(int value, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_ShuttleJogWheelEvent e = new _ILorleNiaAxEvents_ShuttleJogWheelEvent(value, remote);
            this.parent.RaiseOnShuttleJogWheel(this.parent, e);
            remote = e.remote;
        }
        
        /// <summary>
        /// The ring value is forwarded as received, with remote copied back afterward.
        /// </summary>
        public virtual void ShuttleRing(int value, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_ShuttleRingEvent e = new _ILorleNiaAxEvents_ShuttleRingEvent(value, remote);
            this.parent.RaiseOnShuttleRing(this.parent, e);
            remote = e.remote;
        }
        
        /// <summary>
        /// The Switch callbacks follow the Shuttle pattern, carrying a SwitchButton plus remote and
        /// copying remote back after each raise.
        /// </summary>
        public virtual void SwitchButtonClick(LorleNia.SwitchButton button, int nClicks, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_SwitchButtonClickEvent e = new _ILorleNiaAxEvents_SwitchButtonClickEvent(button, nClicks, remote);
            this.parent.RaiseOnSwitchButtonClick(this.parent, e);
            remote = e.remote;
        }
        
        /// <summary>
        /// Forwards button and remote to RaiseOnSwitchButtonDown, then copies remote back.
        /// </summary>
        public virtual void SwitchButtonDown(LorleNia.SwitchButton button, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_SwitchButtonDownEvent e = new _ILorleNiaAxEvents_SwitchButtonDownEvent(button, remote);
            this.parent.RaiseOnSwitchButtonDown(this.parent, e);
            remote = e.remote;
        }
        
        /// <summary>
        /// Forwards button and remote to RaiseOnSwitchButtonUp, then copies remote back.
        /// </summary>
        public virtual void SwitchButtonUp(LorleNia.SwitchButton button, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_SwitchButtonUpEvent e = new _ILorleNiaAxEvents_SwitchButtonUpEvent(button, remote);
            this.parent.RaiseOnSwitchButtonUp(this.parent, e);
            remote = e.remote;
        }
        
        /// <summary>
        /// Forwards button and remote to RaiseOnSwitchButtonPress, then copies remote back.
        /// </summary>
        public virtual void SwitchButtonPress(LorleNia.SwitchButton button, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_SwitchButtonPressEvent e = new _ILorleNiaAxEvents_SwitchButtonPressEvent(button, remote);
            this.parent.RaiseOnSwitchButtonPress(this.parent, e);
            remote = e.remote;
        }
        
        /// <summary>
        /// Forwards button and remote to RaiseOnSwitchButtonRelease, then copies remote back.
        /// </summary>
        public virtual void SwitchButtonRelease(LorleNia.SwitchButton button, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_SwitchButtonReleaseEvent e = new _ILorleNiaAxEvents_SwitchButtonReleaseEvent(button, remote);
            this.parent.RaiseOnSwitchButtonRelease(this.parent, e);
            remote = e.remote;
        }
        
        /// <summary>
        /// Unlike XBox360Stick, this carries no controller argument but does take a ref remote,
        /// which is copied back after RaiseOnSwitchStick returns.
        /// </summary>
        public virtual void SwitchStick(LorleNia.ThumbStick stick, short x, short y, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_SwitchStickEvent e = new _ILorleNiaAxEvents_SwitchStickEvent(stick, x, y, remote);
            this.parent.RaiseOnSwitchStick(this.parent, e);
            remote = e.remote;
        }
        
        /// <summary>
        /// The last callback pairs the stick and direction with remote and, like every
        /// remote-bearing method here, ends by writing e.remote back to the caller.
        /// </summary>
        public virtual void SwitchStickDblTap(LorleNia.ThumbStick stick, LorleNia.Direction direction, ref LorleNia.RemoteInformation remote) {
            _ILorleNiaAxEvents_SwitchStickDblTapEvent e = new _ILorleNiaAxEvents_SwitchStickDblTapEvent(stick, direction, remote);
            this.parent.RaiseOnSwitchStickDblTap(this.parent, e);
            remote = e.remote;
        }
    }
}
#pragma warning restore 1591
