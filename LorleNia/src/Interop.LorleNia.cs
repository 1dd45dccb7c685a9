/*
 * Receives event calls through the _ILorleNiaAxEvents interface and forwards each one to a
 * matching delegate field, so managed code can subscribe to single events by assigning or
 * combining delegates. Every interface method tests its own field and, when it is non-null,
 * invokes it with the same arguments in the same order. When the field is null the call does
 * nothing and returns. Arguments declared ref are passed on by reference, so changes a handler
 * makes to a RemoteInformation value reach the caller of the sink method. The fields are public
 * and shared by whoever holds the instance. The internal constructor starts them all null, with
 * m_dwCookie at 0.
 */
namespace LorleNia {
    
    /// <summary>
    /// Hidden from type-library browsers, and with ClassInterfaceType.None COM callers see only the
    /// implemented _ILorleNiaAxEvents interface, never a class interface generated from this type's
    /// public members.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _ILorleNiaAxEvents_SinkHelper : LorleNia._ILorleNiaAxEvents {
        
        /// <summary>
        /// One field per event of _ILorleNiaAxEvents. Each may hold a combined (multicast) delegate
        /// whose handlers run in the order they were added; null means no subscriber.
        /// </summary>
        public _ILorleNiaAxEvents_DetectedEventHandler m_DetectedDelegate;
        
        public _ILorleNiaAxEvents_RemovedEventHandler m_RemovedDelegate;
        
        public _ILorleNiaAxEvents_ClickEventHandler m_ClickDelegate;
        
        public _ILorleNiaAxEvents_ButtonDownEventHandler m_ButtonDownDelegate;
        
        public _ILorleNiaAxEvents_ButtonUpEventHandler m_ButtonUpDelegate;
        
        public _ILorleNiaAxEvents_ButtonPressEventHandler m_ButtonPressDelegate;
        
        public _ILorleNiaAxEvents_ButtonReleaseEventHandler m_ButtonReleaseDelegate;
        
        public _ILorleNiaAxEvents_XBox360ButtonClickEventHandler m_XBox360ButtonClickDelegate;
        
        public _ILorleNiaAxEvents_XBox360ButtonDownEventHandler m_XBox360ButtonDownDelegate;
        
        public _ILorleNiaAxEvents_XBox360ButtonUpEventHandler m_XBox360ButtonUpDelegate;
        
        public _ILorleNiaAxEvents_XBox360ButtonPressEventHandler m_XBox360ButtonPressDelegate;
        
        public _ILorleNiaAxEvents_XBox360ButtonReleaseEventHandler m_XBox360ButtonReleaseDelegate;
        
        public _ILorleNiaAxEvents_XBox360TriggerEventHandler m_XBox360TriggerDelegate;
        
        public _ILorleNiaAxEvents_XBox360StickEventHandler m_XBox360StickDelegate;
        
        public _ILorleNiaAxEvents_XBox360TriggerDblTapEventHandler m_XBox360TriggerDblTapDelegate;
        
        public _ILorleNiaAxEvents_XBox360StickDblTapEventHandler m_XBox360StickDblTapDelegate;
        
        public _ILorleNiaAxEvents_ShuttleButtonClickEventHandler m_ShuttleButtonClickDelegate;
        
        public _ILorleNiaAxEvents_ShuttleButtonDownEventHandler m_ShuttleButtonDownDelegate;
        
        public _ILorleNiaAxEvents_ShuttleButtonUpEventHandler m_ShuttleButtonUpDelegate;
        
        public _ILorleNiaAxEvents_ShuttleButtonPressEventHandler m_ShuttleButtonPressDelegate;
        
        public _ILorleNiaAxEvents_ShuttleButtonReleaseEventHandler m_ShuttleButtonReleaseDelegate;
        
        public _ILorleNiaAxEvents_ShuttleJogWheelEventHandler m_ShuttleJogWheelDelegate;
        
        public _ILorleNiaAxEvents_ShuttleRingEventHandler m_ShuttleRingDelegate;
        
        public _ILorleNiaAxEvents_SwitchButtonClickEventHandler m_SwitchButtonClickDelegate;
        
        public _ILorleNiaAxEvents_SwitchButtonDownEventHandler m_SwitchButtonDownDelegate;
        
        public _ILorleNiaAxEvents_SwitchButtonUpEventHandler m_SwitchButtonUpDelegate;
        
        public _ILorleNiaAxEvents_SwitchButtonPressEventHandler m_SwitchButtonPressDelegate;
        
        public _ILorleNiaAxEvents_SwitchButtonReleaseEventHandler m_SwitchButtonReleaseDelegate;
        
        public _ILorleNiaAxEvents_SwitchStickEventHandler m_SwitchStickDelegate;
        
        public _ILorleNiaAxEvents_SwitchStickDblTapEventHandler m_SwitchStickDblTapDelegate;
        
        /// <summary>
        /// An int that the constructor sets to 0 and that no method here reads or changes; it
        /// carries no event data and plays no part in dispatch.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// Forwards a detection event. For example, with one handler attached, a call with a = 3
        /// invokes that handler with 3 and the caller's RemoteInformation by reference. With none
        /// attached, nothing happens and b stays as the caller passed it.
        /// </summary>
        public void Detected(int a, ref LorleNia.RemoteInformation b) {
            if ((this.m_DetectedDelegate != null)) {
                this.m_DetectedDelegate(a, ref b);
                return;
            }
        }
        
        /// <summary>
        /// Same dispatch as Detected but through m_RemovedDelegate, so a handler on one never sees
        /// the other's calls. If one handler in a multicast delegate throws, the handlers after it
        /// are skipped and the exception passes out of this method to its caller.
        /// </summary>
        public void Removed(int a, ref LorleNia.RemoteInformation b) {
            if ((this.m_RemovedDelegate != null)) {
                this.m_RemovedDelegate(a, ref b);
                return;
            }
        }
        
        /// <summary>
        /// Passes the string, the int and the RemoteInformation through in declared order. Nothing
        /// here checks the string for null or empty, so either case reaches the handlers unchanged.
        /// </summary>
        public void Click(string a, int b, ref LorleNia.RemoteInformation c) {
            if ((this.m_ClickDelegate != null)) {
                this.m_ClickDelegate(a, b, ref c);
                return;
            }
        }
        
        /// <summary>
        /// ButtonDown, ButtonUp, ButtonPress and ButtonRelease share one shape, a string plus a
        /// RemoteInformation by reference. Each is tied only to its own field, so attaching a
        /// handler to one of them leaves the other three silent.
        /// </summary>
        public void ButtonDown(string a, ref LorleNia.RemoteInformation b) {
            if ((this.m_ButtonDownDelegate != null)) {
                this.m_ButtonDownDelegate(a, ref b);
                return;
            }
        }
        
        public void ButtonUp(string a, ref LorleNia.RemoteInformation b) {
            if ((this.m_ButtonUpDelegate != null)) {
                this.m_ButtonUpDelegate(a, ref b);
                return;
            }
        }
        
        public void ButtonPress(string a, ref LorleNia.RemoteInformation b) {
            if ((this.m_ButtonPressDelegate != null)) {
                this.m_ButtonPressDelegate(a, ref b);
                return;
            }
        }
        
        public void ButtonRelease(string a, ref LorleNia.RemoteInformation b) {
            if ((this.m_ButtonReleaseDelegate != null)) {
                this.m_ButtonReleaseDelegate(a, ref b);
                return;
            }
        }
        
        /// <summary>
        /// The XBox360 group takes all its arguments by value, unlike the Detected through Button
        /// events. No handler can reassign the caller's variables, and the int c is forwarded
        /// without any range check.
        /// </summary>
        public void XBox360ButtonClick(LorleNia.XBox360Controller a, LorleNia.XBox360Button b, int c) {
            if ((this.m_XBox360ButtonClickDelegate != null)) {
                this.m_XBox360ButtonClickDelegate(a, b, c);
                return;
            }
        }
        
        public void XBox360ButtonDown(LorleNia.XBox360Controller a, LorleNia.XBox360Button b) {
            if ((this.m_XBox360ButtonDownDelegate != null)) {
                this.m_XBox360ButtonDownDelegate(a, b);
                return;
            }
        }
        
        public void XBox360ButtonUp(LorleNia.XBox360Controller a, LorleNia.XBox360Button b) {
            if ((this.m_XBox360ButtonUpDelegate != null)) {
                this.m_XBox360ButtonUpDelegate(a, b);
                return;
            }
        }
        
        public void XBox360ButtonPress(LorleNia.XBox360Controller a, LorleNia.XBox360Button b) {
            if ((this.m_XBox360ButtonPressDelegate != null)) {
                this.m_XBox360ButtonPressDelegate(a, b);
                return;
            }
        }
        
        public void XBox360ButtonRelease(LorleNia.XBox360Controller a, LorleNia.XBox360Button b) {
            if ((this.m_XBox360ButtonReleaseDelegate != null)) {
                this.m_XBox360ButtonReleaseDelegate(a, b);
                return;
            }
        }
        
        /// <summary>
        /// The int c goes to the handler exactly as received. For instance, a call with c = 0 still
        /// invokes the handler, because only the delegate is tested, never the value.
        /// </summary>
        public void XBox360Trigger(LorleNia.XBox360Controller a, LorleNia.XBox360Trigger b, int c) {
            if ((this.m_XBox360TriggerDelegate != null)) {
                this.m_XBox360TriggerDelegate(a, b, c);
                return;
            }
        }
        
        /// <summary>
        /// The two short values c and d are forwarded unwidened, each within -32768 to 32767, and
        /// in signature order. A handler must read them as c first, then d.
        /// </summary>
        public void XBox360Stick(LorleNia.XBox360Controller a, LorleNia.ThumbStick b, short c, short d) {
            if ((this.m_XBox360StickDelegate != null)) {
                this.m_XBox360StickDelegate(a, b, c, d);
                return;
            }
        }
        
        public void XBox360TriggerDblTap(LorleNia.XBox360Controller a, LorleNia.XBox360Trigger b) {
            if ((this.m_XBox360TriggerDblTapDelegate != null)) {
                this.m_XBox360TriggerDblTapDelegate(a, b);
                return;
            }
        }
        
        /// <summary>
        /// Forwards the Direction value without validation, so an enum value outside its named
        /// members still reaches the handler.
        /// </summary>
        public void XBox360StickDblTap(LorleNia.XBox360Controller a, LorleNia.ThumbStick b, LorleNia.Direction c) {
            if ((this.m_XBox360StickDblTapDelegate != null)) {
                this.m_XBox360StickDblTapDelegate(a, b, c);
                return;
            }
        }
        
        /// <summary>
        /// The Shuttle and Switch groups return to the ref RemoteInformation pattern, with that
        /// structure always the last parameter. Handler edits to it reach the caller, as with
        /// Detected.
        /// </summary>
        public void ShuttleButtonClick(LorleNia.ShuttleButton a, int b, ref LorleNia.RemoteInformation c) {
            if ((this.m_ShuttleButtonClickDelegate != null)) {
                this.m_ShuttleButtonClickDelegate(a, b, ref c);
                return;
            }
        }
        
        public void ShuttleButtonDown(LorleNia.ShuttleButton a, ref LorleNia.RemoteInformation b) {
            if ((this.m_ShuttleButtonDownDelegate != null)) {
                this.m_ShuttleButtonDownDelegate(a, ref b);
                return;
            }
        }
        
        public void ShuttleButtonUp(LorleNia.ShuttleButton a, ref LorleNia.RemoteInformation b) {
            if ((this.m_ShuttleButtonUpDelegate != null)) {
                this.m_ShuttleButtonUpDelegate(a, ref b);
                return;
            }
        }
        
        public void ShuttleButtonPress(LorleNia.ShuttleButton a, ref LorleNia.RemoteInformation b) {
            if ((this.m_ShuttleButtonPressDelegate != null)) {
                this.m_ShuttleButtonPressDelegate(a, ref b);
                return;
            }
        }
        
        public void ShuttleButtonRelease(LorleNia.ShuttleButton a, ref LorleNia.RemoteInformation b) {
            if ((this.m_ShuttleButtonReleaseDelegate != null)) {
                this.m_ShuttleButtonReleaseDelegate(a, ref b);
                return;
            }
        }
        
        /// <summary>
        /// The int a is forwarded whatever its sign or size. A call with a = -2 reaches the handler
        /// as -2, because the sink does no clamping or scaling.
        /// </summary>
        public void ShuttleJogWheel(int a, ref LorleNia.RemoteInformation b) {
            if ((this.m_ShuttleJogWheelDelegate != null)) {
                this.m_ShuttleJogWheelDelegate(a, ref b);
                return;
            }
        }
        
        /// <summary>
        /// Kept separate from ShuttleJogWheel even though both pass an int and a RemoteInformation.
        /// Assigning a handler to one field does not route the other event to it.
        /// </summary>
        public void ShuttleRing(int a, ref LorleNia.RemoteInformation b) {
            if ((this.m_ShuttleRingDelegate != null)) {
                this.m_ShuttleRingDelegate(a, ref b);
                return;
            }
        }
        
        /// <summary>
        /// Mirrors ShuttleButtonClick with a SwitchButton in place of a ShuttleButton; each has its
        /// own delegate field, so subscribers of one device's clicks do not receive the other's.
        /// </summary>
        public void SwitchButtonClick(LorleNia.SwitchButton a, int b, ref LorleNia.RemoteInformation c) {
            if ((this.m_SwitchButtonClickDelegate != null)) {
                this.m_SwitchButtonClickDelegate(a, b, ref c);
                return;
            }
        }
        
        public void SwitchButtonDown(LorleNia.SwitchButton a, ref LorleNia.RemoteInformation b) {
            if ((this.m_SwitchButtonDownDelegate != null)) {
                this.m_SwitchButtonDownDelegate(a, ref b);
                return;
            }
        }
        
        public void SwitchButtonUp(LorleNia.SwitchButton a, ref LorleNia.RemoteInformation b) {
            if ((this.m_SwitchButtonUpDelegate != null)) {
                this.m_SwitchButtonUpDelegate(a, ref b);
                return;
            }
        }
        
        public void SwitchButtonPress(LorleNia.SwitchButton a, ref LorleNia.RemoteInformation b) {
            if ((this.m_SwitchButtonPressDelegate != null)) {
                this.m_SwitchButtonPressDelegate(a, ref b);
                return;
            }
        }
        
        public void SwitchButtonRelease(LorleNia.SwitchButton a, ref LorleNia.RemoteInformation b) {
            if ((this.m_SwitchButtonReleaseDelegate != null)) {
                this.m_SwitchButtonReleaseDelegate(a, ref b);
                return;
            }
        }
        
        /// <summary>
        /// Unlike XBox360Stick there is no controller argument. The ThumbStick comes first, then
        /// the two shorts in order, then the RemoteInformation by reference.
        /// </summary>
        public void SwitchStick(LorleNia.ThumbStick a, short b, short c, ref LorleNia.RemoteInformation d) {
            if ((this.m_SwitchStickDelegate != null)) {
                this.m_SwitchStickDelegate(a, b, c, ref d);
                return;
            }
        }
        
        /// <summary>
        /// With no subscriber the call returns at once and c keeps the value the caller supplied.
        /// </summary>
        public void SwitchStickDblTap(LorleNia.ThumbStick a, LorleNia.Direction b, ref LorleNia.RemoteInformation c) {
            if ((this.m_SwitchStickDblTapDelegate != null)) {
                this.m_SwitchStickDblTapDelegate(a, b, ref c);
                return;
            }
        }
        
        /// <summary>
        /// Internal, so instances are created only from inside this assembly; code outside it can
        /// still assign the public fields once it holds an instance.
        /// </summary>
        internal _ILorleNiaAxEvents_SinkHelper() {
            // Default field values would already be 0 and null. These explicit assignments make
            // the starting state, in which every event is dropped, plain to read.
            this.m_dwCookie = 0;
            this.m_DetectedDelegate = null;
            this.m_RemovedDelegate = null;
            this.m_ClickDelegate = null;
            this.m_ButtonDownDelegate = null;
            this.m_ButtonUpDelegate = null;
            this.m_ButtonPressDelegate = null;
            this.m_ButtonReleaseDelegate = null;
            this.m_XBox360ButtonClickDelegate = null;
            this.m_XBox360ButtonDownDelegate = null;
            this.m_XBox360ButtonUpDelegate = null;
            this.m_XBox360ButtonPressDelegate = null;
            this.m_XBox360ButtonReleaseDelegate = null;
            this.m_XBox360TriggerDelegate = null;
            this.m_XBox360StickDelegate = null;
            this.m_XBox360TriggerDblTapDelegate = null;
            this.m_XBox360StickDblTapDelegate = null;
            this.m_ShuttleButtonClickDelegate = null;
            this.m_ShuttleButtonDownDelegate = null;
            this.m_ShuttleButtonUpDelegate = null;
            this.m_ShuttleButtonPressDelegate = null;
            this.m_ShuttleButtonReleaseDelegate = null;
            this.m_ShuttleJogWheelDelegate = null;
            this.m_ShuttleRingDelegate = null;
            this.m_SwitchButtonClickDelegate = null;
            this.m_SwitchButtonDownDelegate = null;
            this.m_SwitchButtonUpDelegate = null;
            this.m_SwitchButtonPressDelegate = null;
            this.m_SwitchButtonReleaseDelegate = null;
            this.m_SwitchStickDelegate = null;
            this.m_SwitchStickDblTapDelegate = null;
        }
    }
}
