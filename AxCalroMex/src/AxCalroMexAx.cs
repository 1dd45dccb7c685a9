/*
 * Wraps a media player component in a Windows Forms control that can sit on a form without relying
 * on COM registration. The constructor finds the player class by its ProgId through reflection and
 * creates it. If the player is itself a Control, the constructor docks it as a child, and it then
 * subscribes an event multicaster to each player event the program uses. From then on, the player
 * properties and methods forward to the object held in ocx, apart from the OLE color conversions
 * and the frame capture that builds an Image. Player events reach the public events only through
 * the internal RaiseOn methods.
 */
namespace AxCalroMex
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.IO;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    /// <summary>
    /// Hosts the CalroMex player control (ProgId CalroMex.CalroMexAx). Mono's AxHost throws when
    /// shown, so this is a plain Control: it creates the player object by its ProgId, shows it when
    /// the object is itself a control, forwards the members the program uses, and raises the
    /// player's events through AxCalroMexAxEventMulticaster. OcxState is kept for the designer
    /// code and ignored.
    /// </summary>
    public class AxCalroMexAx : Control, ISupportInitialize
    {
        /// <summary>
        /// The player instance, assigned only in the constructor. Every forwarded member
        /// dereferences it, so none of them can be used before construction has finished.
        /// </summary>
        private CalroMex.CalroMexAx ocx;
        /// <summary>
        /// Constructed with this control and attached to the player's events below, so it sits
        /// between each player event and the matching RaiseOn method.
        /// </summary>
        private AxCalroMexAxEventMulticaster eventMulticaster;

        public AxCalroMexAx()
        {
            // The cast throws InvalidCastException if the type found for the ProgId is not
            // CalroMex.CalroMexAx. CreateByProgId throws COMException if no type is found, so a
            // failed lookup aborts construction of the host control itself.
            ocx = (CalroMex.CalroMexAx)CreateByProgId("CalroMex.CalroMexAx");
            // The player is shown only when its object is a Control. Otherwise this host displays
            // nothing of its own and still forwards calls and events.
            Control view = ocx as Control;
            if (view != null)
            {
                // Fill docking makes the child follow this control's size, so resizing the host
                // resizes the video area with no layout code here.
                view.Dock = DockStyle.Fill;
                Controls.Add(view);
            }
            // The multicaster has to exist before the subscriptions below, since each one passes
            // one of its handler methods. Anything the player raises before this point is not
            // forwarded.
            eventMulticaster = new AxCalroMexAxEventMulticaster(this);
            ocx.MediaAtStart += eventMulticaster.MediaAtStart;
            ocx.MediaAtEnd += eventMulticaster.MediaAtEnd;
            ocx.Pulse += eventMulticaster.Pulse;
            ocx.Message += eventMulticaster.Message;
            ocx.MouseButtonDown += eventMulticaster.MouseButtonDown;
            ocx.MouseButtonUp += eventMulticaster.MouseButtonUp;
            ocx.MouseDblClk += eventMulticaster.MouseDblClk;
            ocx.MouseMove += eventMulticaster.MouseMove;
            ocx.Initialized += eventMulticaster.Initialized;
            ocx.MouseEnter += eventMulticaster.MouseEnter;
            ocx.MouseLeave += eventMulticaster.MouseLeave;
            ocx.MediaPausedInternally += eventMulticaster.MediaPausedInternally;
            ocx.FullScreenVisibilityChanged += eventMulticaster.FullScreenVisibilityChanged;
            ocx.Metadata += eventMulticaster.Metadata;
        }

        /// <summary>
        /// There is no COM class registry here. The class whose ProgId attribute matches is taken
        /// from the loaded assemblies, else from the other assemblies in the application folder.
        /// </summary>
        private static object CreateByProgId(string progId)
        {
            // Assemblies already loaded are searched first, so an assembly the program references
            // is found without probing the disk. The first matching type wins, in the order
            // GetAssemblies returns the assemblies.
            foreach (Assembly assembly in AppDomain.CurrentDomain.GetAssemblies())
            {
                Type type = FindProgId(assembly, progId);
                if (type != null) return Activator.CreateInstance(type);
            }
            // Only *.dll files directly in the application base folder are tried, not subfolders.
            // Directory.GetFiles does not fix an order, so if two files declare the same ProgId,
            // this code does not decide which one is used.
            foreach (string file in Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll"))
            {
                // Native DLLs in the folder raise BadImageFormatException and unloadable
                // assemblies raise FileLoadException. Both are skipped so probing moves on to the
                // next file, while any other exception escapes to the caller.
                try
                {
                    // LoadFrom leaves each probed assembly loaded in the application domain for
                    // the rest of the process, whether or not it holds the class.
                    Type type = FindProgId(Assembly.LoadFrom(file), progId);
                    if (type != null) return Activator.CreateInstance(type);
                }
                catch (BadImageFormatException) { }
                catch (FileLoadException) { }
            }
            // Reached only when neither pass found the ProgId. Throwing COMException gives callers
            // the same exception type as a failed COM activation, with the message naming the
            // ProgId.
            throw new COMException("Class not registered: " + progId, unchecked((int)0x80040154));
        }

        private static Type FindProgId(Assembly assembly, string progId)
        {
            // Global assembly cache and dynamic assemblies are never searched, so the player class
            // has to live in an ordinary file-based assembly.
            if (assembly.GlobalAssemblyCache || assembly.IsDynamic) return null;
            Type[] types;
            // When some types fail to load, GetTypes throws ReflectionTypeLoadException. Its Types
            // array holds the types that did load, with null in place of each failure, so the
            // search can continue over the loadable ones.
            try { types = assembly.GetTypes(); }
            catch (ReflectionTypeLoadException e) { types = e.Types; }
            foreach (Type type in types)
            {
                // Null entries from a partial load are skipped. The ProgId comparison is exact and
                // case-sensitive, so a value that differs only in letter case does not match.
                ProgIdAttribute attribute = type == null ? null : (ProgIdAttribute)Attribute.GetCustomAttribute(type, typeof(ProgIdAttribute));
                if (attribute != null && attribute.Value == progId) return type;
            }
            return null;
        }

        /// <summary>
        /// Exists so that designer code assigning OcxState compiles. Browsable(false) hides it from
        /// the property grid, Hidden stops the designer from serializing it, and nothing in this
        /// class reads the stored value.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public AxHost.State OcxState { get; set; }

        /// <summary>
        /// BeginInit and EndInit do nothing because every setter writes straight to the player,
        /// which already exists once the constructor returns. There is therefore no deferred state
        /// to apply when designer initialization ends.
        /// </summary>
        public void BeginInit() { }

        public void EndInit() { }

        /// <summary>
        /// Each property is a live call on the player with no caching. Two reads can differ as
        /// playback advances, and a setter's range checks and side effects are whatever the player
        /// applies.
        /// </summary>
        public virtual bool AudioEnabled { get { return ocx.AudioEnabled; } set { ocx.AudioEnabled = value; } }
        public virtual bool AccelerateH264VideoDecoding { get { return ocx.AccelerateH264VideoDecoding; } set { ocx.AccelerateH264VideoDecoding = value; } }
        public virtual bool AccelerateMpeg2VideoDecoding { get { return ocx.AccelerateMpeg2VideoDecoding; } set { ocx.AccelerateMpeg2VideoDecoding = value; } }
        public virtual uint TopSize { get { return ocx.TopSize; } set { ocx.TopSize = value; } }
        public virtual uint BottomSize { get { return ocx.BottomSize; } set { ocx.BottomSize = value; } }
        public virtual string TopText { get { return ocx.TopText; } set { ocx.TopText = value; } }
        public virtual string BottomText { get { return ocx.BottomText; } set { ocx.BottomText = value; } }
        /// <summary>
        /// The player keeps colors as OLE_COLOR values in a uint, and ColorTranslator converts in
        /// both directions. For example, Color.Red becomes 0x000000FF through ToOle and is stored
        /// as 255, and FromOle(255) yields red again.
        /// </summary>
        public virtual Color TopForeColor {
            get { return ColorTranslator.FromOle((int)ocx.TopForeColor); }
            set { ocx.TopForeColor = (uint)ColorTranslator.ToOle(value); }
        }
        public virtual Color BottomForeColor {
            get { return ColorTranslator.FromOle((int)ocx.BottomForeColor); }
            set { ocx.BottomForeColor = (uint)ColorTranslator.ToOle(value); }
        }
        public virtual bool TopVisible { get { return ocx.TopVisible; } set { ocx.TopVisible = value; } }
        public virtual CalroMex.TextAlignment BottomTextAlignment { get { return ocx.BottomTextAlignment; } set { ocx.BottomTextAlignment = value; } }
        public virtual int ColorLevel { get { return ocx.ColorLevel; } set { ocx.ColorLevel = value; } }
        public virtual bool GammaCorrection { get { return ocx.GammaCorrection; } set { ocx.GammaCorrection = value; } }
        public virtual bool DualVideoEnabled { get { return ocx.DualVideoEnabled; } set { ocx.DualVideoEnabled = value; } }
        public virtual bool FullScreen { get { return ocx.FullScreen; } set { ocx.FullScreen = value; } }
        public virtual uint FullScreenMonitor { get { return ocx.FullScreenMonitor; } set { ocx.FullScreenMonitor = value; } }
        public virtual bool MaintainVideoAspectRatio { get { return ocx.MaintainVideoAspectRatio; } set { ocx.MaintainVideoAspectRatio = value; } }
        public virtual bool LoggingEnabled { get { return ocx.LoggingEnabled; } set { ocx.LoggingEnabled = value; } }
        public virtual string LoggingOutputDirectory { get { return ocx.LoggingOutputDirectory; } set { ocx.LoggingOutputDirectory = value; } }
        public virtual bool OverlayEnabled { get { return ocx.OverlayEnabled; } set { ocx.OverlayEnabled = value; } }
        public virtual int Position { get { return ocx.Position; } set { ocx.Position = value; } }
        public virtual double PositionSeconds { get { return ocx.PositionSeconds; } set { ocx.PositionSeconds = value; } }
        public virtual int Volume { get { return ocx.Volume; } set { ocx.Volume = value; } }
        /// <summary>
        /// From here on the properties have no setter, matching the get-only members of the player
        /// interface. They report the current media, display and hardware as the player sees them.
        /// </summary>
        public virtual string PositionSMPTE { get { return ocx.PositionSMPTE; } }
        public virtual string PositionSMPTEDrop { get { return ocx.PositionSMPTEDrop; } }
        public virtual int Duration { get { return ocx.Duration; } }
        public virtual double DurationSeconds { get { return ocx.DurationSeconds; } }
        public virtual string DurationSMPTEDrop { get { return ocx.DurationSMPTEDrop; } }
        public virtual double FrameRate { get { return ocx.FrameRate; } }
        public virtual double PlayRate { get { return ocx.PlayRate; } }
        public virtual string CurrentMedia { get { return ocx.CurrentMedia; } }
        public virtual uint NumberMedia { get { return ocx.NumberMedia; } }
        public virtual uint NumberMonitors { get { return ocx.NumberMonitors; } }
        public virtual CalroMex.FrameType CurrentFrameType { get { return ocx.CurrentFrameType; } }
        public virtual CalroMex.VideoFrameInformation CurrentVideoFrameInformation { get { return ocx.CurrentVideoFrameInformation; } }
        /// <summary>
        /// The key-frame arrays are returned exactly as the player supplies them. Encoded-order and
        /// display-order frame numbers come back as separate lists.
        /// </summary>
        public virtual uint[] KeyFrameNumbersEncoded { get { return ocx.KeyFrameNumbersEncoded; } }
        public virtual uint[] KeyFrameNumbersDisplay { get { return ocx.KeyFrameNumbersDisplay; } }
        public virtual CalroMex.SmpteTimecode[] KeyFrameSmpteTimecode { get { return ocx.KeyFrameSmpteTimecode; } }
        public virtual double[] KeyFrameOffsetPTS { get { return ocx.KeyFrameOffsetPTS; } }
        public virtual int VideoNativeWidth { get { return ocx.VideoNativeWidth; } }
        public virtual int VideoNativeHeight { get { return ocx.VideoNativeHeight; } }
        public virtual int VideoPreferredDisplayWidth { get { return ocx.VideoPreferredDisplayWidth; } }
        public virtual int VideoPreferredDisplayHeight { get { return ocx.VideoPreferredDisplayHeight; } }
        public virtual int VideoAspectRatioWidth { get { return ocx.VideoAspectRatioWidth; } }
        public virtual int VideoAspectRatioHeight { get { return ocx.VideoAspectRatioHeight; } }
        public virtual bool VideoHardwareAccelerationAvailable { get { return ocx.VideoHardwareAccelerationAvailable; } }
        public virtual bool CPUSupportsVideoAcceleration { get { return ocx.CPUSupportsVideoAcceleration; } }
        public virtual bool CanAdjustColorLevel { get { return ocx.CanAdjustColorLevel; } }
        public virtual CalroMex.VideoRenderer VideoRenderer { get { return ocx.VideoRenderer; } }
        public virtual CalroMex.AudioRenderer AudioRenderer { get { return ocx.AudioRenderer; } }
        public virtual CalroMex.VideoType CurrentVideoType { get { return ocx.CurrentVideoType; } }
        public virtual CalroMex.AudioType CurrentAudioType { get { return ocx.CurrentAudioType; } }
        public virtual CalroMex.ContainerFormatType CurrentContainerFormatType { get { return ocx.CurrentContainerFormatType; } }
        public virtual uint AudioBitRate { get { return ocx.AudioBitRate; } }
        public virtual uint AudioBitsPerSample { get { return ocx.AudioBitsPerSample; } }
        public virtual uint AudioChannelCount { get { return ocx.AudioChannelCount; } }
        public virtual uint AudioSampleFrequency { get { return ocx.AudioSampleFrequency; } }

        /// <summary>
        /// The frame on screen, from the player's bitmap byte stream.
        /// </summary>
        public virtual Image CurrentFrame {
            // Each read requests a fresh capture and builds a new Image, which the caller owns and
            // should dispose. Null means the player reported the capture as failed.
            get {
                object bmpdata;
                if (!ocx.CaptureCurrentFrameToByteStream(out bmpdata)) return null;
                // The returned object must be a byte array, or the cast throws
                // InvalidCastException. The MemoryStream is not disposed here, since GDI+ may read
                // from the source stream for the whole lifetime of an Image made by FromStream.
                return Image.FromStream(new MemoryStream((byte[])bmpdata));
            }
        }

        /// <summary>
        /// The media methods pass their arguments through and return the player's own success flag
        /// unchanged. Nothing in between validates the arguments or translates exceptions.
        /// </summary>
        public virtual bool LoadMedia(string media) { return ocx.LoadMedia(media); }

        public virtual bool UnloadMedia(string media) { return ocx.UnloadMedia(media); }

        public virtual void ClearMedia() { ocx.ClearMedia(); }

        public virtual void ClearCurrentMedia() { ocx.ClearCurrentMedia(); }

        public virtual bool SetCurrentMedia(string media, int start, int stop) { return ocx.SetCurrentMedia(media, start, stop); }

        public virtual bool SetCurrentMediaAndPosition(string media, int start, int stop, int pos) { return ocx.SetCurrentMediaAndPosition(media, start, stop, pos); }

        public virtual bool Play(double rate) { return ocx.Play(rate); }

        public virtual void Zoom(double factor, int x, int y) { ocx.Zoom(factor, x, y); }

        public virtual bool MediaHasIndex(string media) { return ocx.MediaHasIndex(media); }

        /// <summary>
        /// The three VARIANT array arguments and all out values pass through untouched, so the
        /// arrays must already be of types the player accepts.
        /// </summary>
        public virtual bool SplitMedia(string media, object mark_ins, object mark_outs, object output_files, CalroMex.SplitMediaMode flags, out object split_mark_ins, out object split_mark_outs, out CalroMex.ErrorCode err) {
            return ocx.SplitMedia(media, mark_ins, mark_outs, output_files, flags, out split_mark_ins, out split_mark_outs, out err);
        }

        /// <summary>
        /// ppBits goes to the player as a raw pointer together with the width, height, stride and
        /// bpp that describe it. Nothing here checks that these values agree with each other.
        /// </summary>
        public virtual bool SetOverlay(int width, int height, int stride, int bpp, IntPtr ppBits) { return ocx.SetOverlay(width, height, stride, bpp, ppBits); }

        public virtual bool SetTopFont(string facename, int size, bool bold, bool italic, bool underline, bool strikeout) {
            return ocx.SetTopFont(facename, size, bold, italic, underline, strikeout);
        }

        public virtual bool SetBottomFont(string facename, int size, bool bold, bool italic, bool underline, bool strikeout) {
            return ocx.SetBottomFont(facename, size, bold, italic, underline, strikeout);
        }

        public virtual bool CaptureCurrentFrameToBMP(string filename) { return ocx.CaptureCurrentFrameToBMP(filename); }

        public virtual bool CaptureCurrentFrameToClipboard() { return ocx.CaptureCurrentFrameToClipboard(); }

        public virtual uint MonitorRefreshRate(uint monitor_number) { return ocx.MonitorRefreshRate(monitor_number); }

        public virtual int PresentationTimeStampToFrameNumber(double pts) { return ocx.PresentationTimeStampToFrameNumber(pts); }

        /// <summary>
        /// MediaAtStart, MediaAtEnd, Pulse, Initialized and MediaPausedInternally carry plain
        /// EventArgs, while the other events use the player's own argument types.
        /// </summary>
        public event EventHandler MediaAtStart;
        public event EventHandler MediaAtEnd;
        public event EventHandler Pulse;
        public event _ICalroMexAxEvents_MessageEventHandler Message;
        public event _ICalroMexAxEvents_MouseButtonDownEventHandler MouseButtonDown;
        public event _ICalroMexAxEvents_MouseButtonUpEventHandler MouseButtonUp;
        public event _ICalroMexAxEvents_MouseDblClkEventHandler MouseDblClk;
        /// <summary>
        /// Named with the Event suffix because Control already declares MouseMove. MouseEnterEvent
        /// and MouseLeaveEvent below follow the same pattern, since Control also has MouseEnter and
        /// MouseLeave.
        /// </summary>
        public event _ICalroMexAxEvents_MouseMoveEventHandler MouseMoveEvent;
        public event EventHandler Initialized;
        public event EventHandler MouseEnterEvent;
        public event EventHandler MouseLeaveEvent;
        public event EventHandler MediaPausedInternally;
        public event _ICalroMexAxEvents_FullScreenVisibilityChangedEventHandler FullScreenVisibilityChanged;
        public event _ICalroMexAxEvents_MetadataEventHandler Metadata;

        /// <summary>
        /// Each RaiseOn method fires its public event only when at least one handler is attached,
        /// passing sender and arguments through unchanged. Handlers therefore see whatever sender
        /// the caller supplies, which need not be this control. Being internal, these methods can
        /// be called only from inside this assembly.
        /// </summary>
        internal void RaiseOnMediaAtStart(object sender, EventArgs e) {
            if (MediaAtStart != null) MediaAtStart(sender, e);
        }

        internal void RaiseOnMediaAtEnd(object sender, EventArgs e) {
            if (MediaAtEnd != null) MediaAtEnd(sender, e);
        }

        internal void RaiseOnPulse(object sender, EventArgs e) {
            if (Pulse != null) Pulse(sender, e);
        }

        internal void RaiseOnMessage(object sender, _ICalroMexAxEvents_MessageEvent e) {
            if (Message != null) Message(sender, e);
        }

        internal void RaiseOnMouseButtonDown(object sender, _ICalroMexAxEvents_MouseButtonDownEvent e) {
            if (MouseButtonDown != null) MouseButtonDown(sender, e);
        }

        internal void RaiseOnMouseButtonUp(object sender, _ICalroMexAxEvents_MouseButtonUpEvent e) {
            if (MouseButtonUp != null) MouseButtonUp(sender, e);
        }

        internal void RaiseOnMouseDblClk(object sender, _ICalroMexAxEvents_MouseDblClkEvent e) {
            if (MouseDblClk != null) MouseDblClk(sender, e);
        }

        internal void RaiseOnMouseMoveEvent(object sender, _ICalroMexAxEvents_MouseMoveEvent e) {
            if (MouseMoveEvent != null) MouseMoveEvent(sender, e);
        }

        internal void RaiseOnInitialized(object sender, EventArgs e) {
            if (Initialized != null) Initialized(sender, e);
        }

        internal void RaiseOnMouseEnterEvent(object sender, EventArgs e) {
            if (MouseEnterEvent != null) MouseEnterEvent(sender, e);
        }

        internal void RaiseOnMouseLeaveEvent(object sender, EventArgs e) {
            if (MouseLeaveEvent != null) MouseLeaveEvent(sender, e);
        }

        internal void RaiseOnMediaPausedInternally(object sender, EventArgs e) {
            if (MediaPausedInternally != null) MediaPausedInternally(sender, e);
        }

        internal void RaiseOnFullScreenVisibilityChanged(object sender, _ICalroMexAxEvents_FullScreenVisibilityChangedEvent e) {
            if (FullScreenVisibilityChanged != null) FullScreenVisibilityChanged(sender, e);
        }

        internal void RaiseOnMetadata(object sender, _ICalroMexAxEvents_MetadataEvent e) {
            if (Metadata != null) Metadata(sender, e);
        }
    }
}
