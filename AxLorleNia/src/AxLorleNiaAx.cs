/*
 * Wraps an input-device hub component in a Windows Forms control so that it can be placed on a
 * form without relying on COM registration. The constructor locates the hub class by ProgId
 * through reflection, creates it, and subscribes an event multicaster to each hub event the
 * program uses. Nothing is added as a child control, so this host has no visual content. After
 * construction, the properties and methods forward straight to the hub object in ocx, and hub
 * events reach the public events through the internal RaiseOn methods.
 */
namespace AxLorleNia
{
    using System;
    using System.ComponentModel;
    using System.IO;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    /// <summary>
    /// Hosts the LorleNia input-device hub (ProgId LorleNia.LorleNiaAx). Mono's AxHost throws when
    /// shown, so this is a plain Control: it creates the hub object by its ProgId, forwards the
    /// members the program uses, and raises the hub's events through AxLorleNiaAxEventMulticaster.
    /// OcxState is kept for the designer code and ignored.
    /// </summary>
    public class AxLorleNiaAx : Control, ISupportInitialize
    {
        /// <summary>
        /// The hub instance, assigned only in the constructor. Every forwarded member dereferences
        /// it.
        /// </summary>
        private LorleNia.LorleNiaAx ocx;
        /// <summary>
        /// Built with this control and attached to the hub's events in the constructor, so it sits
        /// between each hub event and the matching RaiseOn method.
        /// </summary>
        private AxLorleNiaAxEventMulticaster eventMulticaster;

        public AxLorleNiaAx()
        {
            // Throws InvalidCastException if the type found is not LorleNia.LorleNiaAx, and
            // COMException from CreateByProgId if no type carries the ProgId. Either one stops the
            // control from being constructed.
            ocx = (LorleNia.LorleNiaAx)CreateByProgId("LorleNia.LorleNiaAx");
            // Must be created before the subscriptions, because each one passes one of its handler
            // methods. Hub events raised before this point go nowhere.
            eventMulticaster = new AxLorleNiaAxEventMulticaster(this);
            ocx.Detected += eventMulticaster.Detected;
            ocx.Removed += eventMulticaster.Removed;
            // The hub's Click event is attached here, but its public counterpart is named
            // ClickEvent because Control already defines Click.
            ocx.Click += eventMulticaster.Click;
            ocx.ButtonDown += eventMulticaster.ButtonDown;
            ocx.ButtonUp += eventMulticaster.ButtonUp;
            ocx.ButtonPress += eventMulticaster.ButtonPress;
            ocx.ButtonRelease += eventMulticaster.ButtonRelease;
            // The XBox360, Shuttle and Switch groups each have their own click, down, up, press
            // and release events, plus the analog inputs of that device kind. All of them are
            // wired the same way.
            ocx.XBox360ButtonClick += eventMulticaster.XBox360ButtonClick;
            ocx.XBox360ButtonDown += eventMulticaster.XBox360ButtonDown;
            ocx.XBox360ButtonUp += eventMulticaster.XBox360ButtonUp;
            ocx.XBox360ButtonPress += eventMulticaster.XBox360ButtonPress;
            ocx.XBox360ButtonRelease += eventMulticaster.XBox360ButtonRelease;
            ocx.XBox360Trigger += eventMulticaster.XBox360Trigger;
            ocx.XBox360Stick += eventMulticaster.XBox360Stick;
            ocx.XBox360TriggerDblTap += eventMulticaster.XBox360TriggerDblTap;
            ocx.XBox360StickDblTap += eventMulticaster.XBox360StickDblTap;
            ocx.ShuttleButtonClick += eventMulticaster.ShuttleButtonClick;
            ocx.ShuttleButtonDown += eventMulticaster.ShuttleButtonDown;
            ocx.ShuttleButtonUp += eventMulticaster.ShuttleButtonUp;
            ocx.ShuttleButtonPress += eventMulticaster.ShuttleButtonPress;
            ocx.ShuttleButtonRelease += eventMulticaster.ShuttleButtonRelease;
            ocx.ShuttleJogWheel += eventMulticaster.ShuttleJogWheel;
            ocx.ShuttleRing += eventMulticaster.ShuttleRing;
            ocx.SwitchButtonClick += eventMulticaster.SwitchButtonClick;
            ocx.SwitchButtonDown += eventMulticaster.SwitchButtonDown;
            ocx.SwitchButtonUp += eventMulticaster.SwitchButtonUp;
            ocx.SwitchButtonPress += eventMulticaster.SwitchButtonPress;
            ocx.SwitchButtonRelease += eventMulticaster.SwitchButtonRelease;
            ocx.SwitchStick += eventMulticaster.SwitchStick;
            ocx.SwitchStickDblTap += eventMulticaster.SwitchStickDblTap;
        }

        /// <summary>
        /// There is no COM class registry here. The class whose ProgId attribute matches is taken
        /// from the loaded assemblies, else from the other assemblies in the application folder.
        /// </summary>
        private static object CreateByProgId(string progId)
        {
            // Loaded assemblies are searched before the disk. The first type whose ProgId matches
            // is instantiated, in the order GetAssemblies lists the assemblies.
            foreach (Assembly assembly in AppDomain.CurrentDomain.GetAssemblies())
            {
                Type type = FindProgId(assembly, progId);
                if (type != null) return Activator.CreateInstance(type);
            }
            // Only *.dll files directly in the application base folder are probed, in whatever
            // order Directory.GetFiles returns them, and subfolders are ignored.
            foreach (string file in Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll"))
            {
                // A native DLL raises BadImageFormatException and an unloadable assembly raises
                // FileLoadException. Both are swallowed so the next file is still tried, while
                // other exceptions propagate.
                try
                {
                    // Every file tried here stays loaded through LoadFrom, even when it has no
                    // matching type.
                    Type type = FindProgId(Assembly.LoadFrom(file), progId);
                    if (type != null) return Activator.CreateInstance(type);
                }
                catch (BadImageFormatException) { }
                catch (FileLoadException) { }
            }
            // Thrown only after both passes fail, as a COMException whose message names the
            // missing ProgId.
            throw new COMException("Class not registered: " + progId, unchecked((int)0x80040154));
        }

        private static Type FindProgId(Assembly assembly, string progId)
        {
            // GAC and dynamic assemblies are excluded, so the hub class must come from a regular
            // file-based assembly.
            if (assembly.GlobalAssemblyCache || assembly.IsDynamic) return null;
            Type[] types;
            // On a partial load, ReflectionTypeLoadException.Types still lists the types that
            // loaded, with null entries for the ones that failed, so the search continues instead
            // of abandoning the assembly.
            try { types = assembly.GetTypes(); }
            catch (ReflectionTypeLoadException e) { types = e.Types; }
            foreach (Type type in types)
            {
                // Null entries are skipped, and the ProgId must match exactly, including letter
                // case.
                ProgIdAttribute attribute = type == null ? null : (ProgIdAttribute)Attribute.GetCustomAttribute(type, typeof(ProgIdAttribute));
                if (attribute != null && attribute.Value == progId) return type;
            }
            return null;
        }

        /// <summary>
        /// Present only so that designer-generated assignments compile. It is hidden from the
        /// property grid, not serialized by the designer, and never read by this class.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public AxHost.State OcxState { get; set; }

        /// <summary>
        /// Both methods are empty because every member writes through to the hub immediately, so
        /// there is nothing to batch during designer initialization.
        /// </summary>
        public void BeginInit() { }

        public void EndInit() { }

        /// <summary>
        /// Reads and writes go straight to the hub each time, and no value is cached here.
        /// </summary>
        public virtual bool RemoteEnabled { get { return ocx.RemoteEnabled; } set { ocx.RemoteEnabled = value; } }

        /// <summary>
        /// Returns the hub's array as it is, so its contents reflect the remotes the hub knows
        /// about at the moment of the call.
        /// </summary>
        public virtual LorleNia.RemoteInformation[] ConnectedRemotes { get { return ocx.ConnectedRemotes; } }

        /// <summary>
        /// The controller, battery and remote queries pass their argument to the hub and return its
        /// answer unchanged.
        /// </summary>
        public virtual bool XBox360ControllerConnected(LorleNia.XBox360Controller controller) { return ocx.XBox360ControllerConnected(controller); }

        public virtual LorleNia.BatteryLevel XBox360GetBatteryLevel(LorleNia.XBox360Controller controller) { return ocx.XBox360GetBatteryLevel(controller); }

        public virtual LorleNia.BatteryLevel GetBatteryLevel(LorleNia.RemoteInformation remote) { return ocx.GetBatteryLevel(remote); }

        /// <summary>
        /// Each public event carries the hub's own argument type, so handlers receive exactly what
        /// the hub reported.
        /// </summary>
        public event _ILorleNiaAxEvents_DetectedEventHandler Detected;
        public event _ILorleNiaAxEvents_RemovedEventHandler Removed;
        /// <summary>
        /// Renamed ClickEvent so that it does not hide the Click event that Control already
        /// declares.
        /// </summary>
        public event _ILorleNiaAxEvents_ClickEventHandler ClickEvent;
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

        /// <summary>
        /// Each RaiseOn method invokes its event only when a handler is attached, and passes sender
        /// and arguments through unchanged. Because they are internal, only code in this assembly
        /// can fire the public events.
        /// </summary>
        internal void RaiseOnDetected(object sender, _ILorleNiaAxEvents_DetectedEvent e) {
            if (Detected != null) Detected(sender, e);
        }

        internal void RaiseOnRemoved(object sender, _ILorleNiaAxEvents_RemovedEvent e) {
            if (Removed != null) Removed(sender, e);
        }

        internal void RaiseOnClickEvent(object sender, _ILorleNiaAxEvents_ClickEvent e) {
            if (ClickEvent != null) ClickEvent(sender, e);
        }

        internal void RaiseOnButtonDown(object sender, _ILorleNiaAxEvents_ButtonDownEvent e) {
            if (ButtonDown != null) ButtonDown(sender, e);
        }

        internal void RaiseOnButtonUp(object sender, _ILorleNiaAxEvents_ButtonUpEvent e) {
            if (ButtonUp != null) ButtonUp(sender, e);
        }

        internal void RaiseOnButtonPress(object sender, _ILorleNiaAxEvents_ButtonPressEvent e) {
            if (ButtonPress != null) ButtonPress(sender, e);
        }

        internal void RaiseOnButtonRelease(object sender, _ILorleNiaAxEvents_ButtonReleaseEvent e) {
            if (ButtonRelease != null) ButtonRelease(sender, e);
        }

        internal void RaiseOnXBox360ButtonClick(object sender, _ILorleNiaAxEvents_XBox360ButtonClickEvent e) {
            if (XBox360ButtonClick != null) XBox360ButtonClick(sender, e);
        }

        internal void RaiseOnXBox360ButtonDown(object sender, _ILorleNiaAxEvents_XBox360ButtonDownEvent e) {
            if (XBox360ButtonDown != null) XBox360ButtonDown(sender, e);
        }

        internal void RaiseOnXBox360ButtonUp(object sender, _ILorleNiaAxEvents_XBox360ButtonUpEvent e) {
            if (XBox360ButtonUp != null) XBox360ButtonUp(sender, e);
        }

        internal void RaiseOnXBox360ButtonPress(object sender, _ILorleNiaAxEvents_XBox360ButtonPressEvent e) {
            if (XBox360ButtonPress != null) XBox360ButtonPress(sender, e);
        }

        internal void RaiseOnXBox360ButtonRelease(object sender, _ILorleNiaAxEvents_XBox360ButtonReleaseEvent e) {
            if (XBox360ButtonRelease != null) XBox360ButtonRelease(sender, e);
        }

        internal void RaiseOnXBox360Trigger(object sender, _ILorleNiaAxEvents_XBox360TriggerEvent e) {
            if (XBox360Trigger != null) XBox360Trigger(sender, e);
        }

        internal void RaiseOnXBox360Stick(object sender, _ILorleNiaAxEvents_XBox360StickEvent e) {
            if (XBox360Stick != null) XBox360Stick(sender, e);
        }

        internal void RaiseOnXBox360TriggerDblTap(object sender, _ILorleNiaAxEvents_XBox360TriggerDblTapEvent e) {
            if (XBox360TriggerDblTap != null) XBox360TriggerDblTap(sender, e);
        }

        internal void RaiseOnXBox360StickDblTap(object sender, _ILorleNiaAxEvents_XBox360StickDblTapEvent e) {
            if (XBox360StickDblTap != null) XBox360StickDblTap(sender, e);
        }

        internal void RaiseOnShuttleButtonClick(object sender, _ILorleNiaAxEvents_ShuttleButtonClickEvent e) {
            if (ShuttleButtonClick != null) ShuttleButtonClick(sender, e);
        }

        internal void RaiseOnShuttleButtonDown(object sender, _ILorleNiaAxEvents_ShuttleButtonDownEvent e) {
            if (ShuttleButtonDown != null) ShuttleButtonDown(sender, e);
        }

        internal void RaiseOnShuttleButtonUp(object sender, _ILorleNiaAxEvents_ShuttleButtonUpEvent e) {
            if (ShuttleButtonUp != null) ShuttleButtonUp(sender, e);
        }

        internal void RaiseOnShuttleButtonPress(object sender, _ILorleNiaAxEvents_ShuttleButtonPressEvent e) {
            if (ShuttleButtonPress != null) ShuttleButtonPress(sender, e);
        }

        internal void RaiseOnShuttleButtonRelease(object sender, _ILorleNiaAxEvents_ShuttleButtonReleaseEvent e) {
            if (ShuttleButtonRelease != null) ShuttleButtonRelease(sender, e);
        }

        internal void RaiseOnShuttleJogWheel(object sender, _ILorleNiaAxEvents_ShuttleJogWheelEvent e) {
            if (ShuttleJogWheel != null) ShuttleJogWheel(sender, e);
        }

        internal void RaiseOnShuttleRing(object sender, _ILorleNiaAxEvents_ShuttleRingEvent e) {
            if (ShuttleRing != null) ShuttleRing(sender, e);
        }

        internal void RaiseOnSwitchButtonClick(object sender, _ILorleNiaAxEvents_SwitchButtonClickEvent e) {
            if (SwitchButtonClick != null) SwitchButtonClick(sender, e);
        }

        internal void RaiseOnSwitchButtonDown(object sender, _ILorleNiaAxEvents_SwitchButtonDownEvent e) {
            if (SwitchButtonDown != null) SwitchButtonDown(sender, e);
        }

        internal void RaiseOnSwitchButtonUp(object sender, _ILorleNiaAxEvents_SwitchButtonUpEvent e) {
            if (SwitchButtonUp != null) SwitchButtonUp(sender, e);
        }

        internal void RaiseOnSwitchButtonPress(object sender, _ILorleNiaAxEvents_SwitchButtonPressEvent e) {
            if (SwitchButtonPress != null) SwitchButtonPress(sender, e);
        }

        internal void RaiseOnSwitchButtonRelease(object sender, _ILorleNiaAxEvents_SwitchButtonReleaseEvent e) {
            if (SwitchButtonRelease != null) SwitchButtonRelease(sender, e);
        }

        internal void RaiseOnSwitchStick(object sender, _ILorleNiaAxEvents_SwitchStickEvent e) {
            if (SwitchStick != null) SwitchStick(sender, e);
        }

        internal void RaiseOnSwitchStickDblTap(object sender, _ILorleNiaAxEvents_SwitchStickDblTapEvent e) {
            if (SwitchStickDblTap != null) SwitchStickDblTap(sender, e);
        }
    }
}
