// Stands in for the CalroMex video player ActiveX control (CalroMex.dll, ProgId CalroMex.CalroMexAx).
// It decodes and renders nothing: it keeps the player's state (media list, current media, position,
// play rate, overlay, captions and settings), moves the position while playing, raises MediaAtEnd /
// MediaAtStart at the ends and Initialized once its window exists, and draws a blank frame with the
// media name and position. Every media has the same nominal length and frame rate. Full screen shows
// the frame, with the top and bottom texts, in a borderless window over the FullScreenMonitor screen;
// keys pressed there go to the player's own form. It reports colour-level adjustment and hardware
// acceleration as available and keeps the ColorLevel and Accelerate flags it is given. As the control
// did through COM, it logs and drops an exception that a handler of its events throws, and it runs
// Play and FullScreen, which start its timers and windows, on its own thread when called from another.
#pragma warning disable 67 // Pulse, Message, Metadata and MediaPausedInternally have no source here

namespace CalroMexStandIn
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Drawing;
    using System.Drawing.Imaging;
    using System.IO;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    using CalroMex;

    [ProgId("CalroMex.CalroMexAx")]
    [ClassInterface(ClassInterfaceType.None)]
    public class CalroMexAxStandIn : Control, CalroMex.CalroMexAx
    {
        private const double Rate = 29.97;
        private const int WholeMediaFrames = 18000;
        private const int KeyFrameInterval = 15;

        private readonly List<string> media = new List<string>();
        private readonly Timer playTimer = new Timer();
        private readonly Stopwatch playClock = new Stopwatch();
        private string currentMedia = "";
        // position and duration count from start; Position and Duration from the media's first frame
        private int start;
        private int duration;
        private double position;
        private double playRate;
        private Form fullScreenWindow;
        private bool initialized;
        private Bitmap overlay;
        private Font topFont = new Font(FontFamily.GenericSansSerif, 14);
        private Font bottomFont = new Font(FontFamily.GenericSansSerif, 14);

        public CalroMexAxStandIn()
        {
            BackColor = Color.Black;
            DoubleBuffered = true;
            playTimer.Interval = 33;
            playTimer.Tick += PlayTimer_Tick;
            TopVisible = true;
            TopForeColor = BottomForeColor = (uint)ColorTranslator.ToOle(Color.White);
            Volume = 100;
        }

        public event _ICalroMexAxEvents_MediaAtStartEventHandler MediaAtStart;
        public event _ICalroMexAxEvents_MediaAtEndEventHandler MediaAtEnd;
        public event _ICalroMexAxEvents_PulseEventHandler Pulse;
        public event _ICalroMexAxEvents_MessageEventHandler Message;
        public event _ICalroMexAxEvents_MouseButtonDownEventHandler MouseButtonDown;
        public event _ICalroMexAxEvents_MouseButtonUpEventHandler MouseButtonUp;
        public event _ICalroMexAxEvents_MouseDblClkEventHandler MouseDblClk;
        public event _ICalroMexAxEvents_InitializedEventHandler Initialized;
        public event _ICalroMexAxEvents_MediaPausedInternallyEventHandler MediaPausedInternally;
        public event _ICalroMexAxEvents_FullScreenVisibilityChangedEventHandler FullScreenVisibilityChanged;
        public event _ICalroMexAxEvents_MetadataEventHandler Metadata;

        // These three share their names with Control's own events.
        private _ICalroMexAxEvents_MouseMoveEventHandler mouseMove;
        private _ICalroMexAxEvents_MouseEnterEventHandler mouseEnter;
        private _ICalroMexAxEvents_MouseLeaveEventHandler mouseLeave;

        event _ICalroMexAxEvents_MouseMoveEventHandler _ICalroMexAxEvents_Event.MouseMove { add { mouseMove += value; } remove { mouseMove -= value; } }
        event _ICalroMexAxEvents_MouseEnterEventHandler _ICalroMexAxEvents_Event.MouseEnter { add { mouseEnter += value; } remove { mouseEnter -= value; } }
        event _ICalroMexAxEvents_MouseLeaveEventHandler _ICalroMexAxEvents_Event.MouseLeave { add { mouseLeave += value; } remove { mouseLeave -= value; } }

        private static void Raise(Delegate handler, params object[] args)
        {
            try { if (handler != null) handler.DynamicInvoke(args); }
            catch (System.Reflection.TargetInvocationException ex) { Console.Error.WriteLine("CalroMexAx: event handler failed: " + ex.InnerException); }
        }

        // Media list and current media

        public bool LoadMedia(string media)
        {
            if (!File.Exists(media)) return false;
            if (!this.media.Contains(media)) this.media.Add(media);
            return true;
        }

        public bool UnloadMedia(string media)
        {
            if (media == currentMedia) ClearCurrentMedia();
            return this.media.Remove(media);
        }

        public bool IsMediaLoaded(string media) { return this.media.Contains(media); }

        public void ClearMedia()
        {
            ClearCurrentMedia();
            media.Clear();
        }

        public string GetMediaName(uint num) { return num < media.Count ? media[(int)num] : ""; }

        public uint NumberMedia { get { return (uint)media.Count; } }

        public string CurrentMedia { get { return currentMedia; } }

        /// <summary>
        /// start and stop are frames of the media; a negative stop means its end. Position is a
        /// frame of the media, from start to the frame before stop, and Duration is stop.
        /// </summary>
        public bool SetCurrentMedia(string media, int start, int stop)
        {
            if (!LoadMedia(media)) return false;
            Play(0);
            currentMedia = media;
            this.start = Math.Max(start, 0);
            duration = Math.Max((stop < 0 ? WholeMediaFrames : stop) - this.start, 1);
            position = 0;
            Invalidate();
            return true;
        }

        public bool SetCurrentMediaSeconds(string media, double start, double stop)
        {
            return SetCurrentMedia(media, Frames(start), stop < 0 ? -1 : Frames(stop));
        }

        public bool SetCurrentMediaAndPosition(string media, int start, int stop, int pos)
        {
            if (!SetCurrentMedia(media, start, stop)) return false;
            Position = pos;
            return true;
        }

        public bool SetCurrentMediaAndPositionSeconds(string media, double start, double stop, double pos)
        {
            return SetCurrentMediaAndPosition(media, Frames(start), stop < 0 ? -1 : Frames(stop), Frames(pos));
        }

        public bool PrepareMedia(string media, int start, int stop, int pos) { return LoadMedia(media); }

        public bool PrepareMediaSeconds(string media, double start, double stop, double pos) { return LoadMedia(media); }

        public bool SetCurrentMediaAndVideoSettings(string media, int start, int stop, int pos, stdole.IPictureDisp Overlay, bool overlay_enabled, bool gamma_correction, int color_level)
        {
            OverlayEnabled = overlay_enabled;
            GammaCorrection = gamma_correction;
            ColorLevel = color_level;
            return SetCurrentMediaAndPosition(media, start, stop, pos);
        }

        public void ClearCurrentMedia()
        {
            Play(0);
            currentMedia = "";
            start = duration = 0;
            position = 0;
            Invalidate();
        }

        // Playing and position

        public bool Play(double rate)
        {
            if (InvokeRequired) return (bool)Invoke(new Func<bool>(() => Play(rate)));
            playRate = currentMedia.Length == 0 ? 0 : rate;
            playTimer.Enabled = playRate != 0;
            playClock.Restart();
            return currentMedia.Length != 0;
        }

        private void PlayTimer_Tick(object sender, EventArgs e)
        {
            double next = position + playClock.Elapsed.TotalSeconds * Rate * playRate;
            playClock.Restart();
            if (next >= duration - 1)
            {
                position = duration - 1;
                Play(0);
                Raise(MediaAtEnd);
            }
            else if (next <= 0)
            {
                position = 0;
                Play(0);
                Raise(MediaAtStart);
            }
            else
            {
                position = next;
            }
            Invalidate();
        }

        public double PlayRate { get { return playRate; } }

        public int Position
        {
            get { return start + (int)position; }
            set
            {
                position = Math.Max(0, Math.Min(value - start, duration - 1));
                Invalidate();
            }
        }

        public double PositionSeconds { get { return Position / Rate; } set { Position = Frames(value); } }

        public string PositionSMPTE { get { return Smpte(Position, ":"); } }

        public string PositionSMPTEDrop { get { return Smpte(Position, "."); } }

        public int Duration { get { return start + duration; } }

        public double DurationSeconds { get { return Duration / Rate; } }

        public string DurationSMPTEDrop { get { return Smpte(Duration, "."); } }

        public double FrameRate { get { return Rate; } }

        public int PresentationTimeStampToFrameNumber(double pts) { return Frames(pts); }

        private static int Frames(double seconds) { return (int)Math.Round(seconds * Rate); }

        private static SmpteTimecode Timecode(int frame)
        {
            int fps = (int)Math.Round(Rate), seconds = frame / fps;
            return new SmpteTimecode { hours = (byte)(seconds / 3600), minutes = (byte)(seconds / 60 % 60), seconds = (byte)(seconds % 60), frames = (byte)(frame % fps) };
        }

        private static string Smpte(int frame, string frameSeparator)
        {
            SmpteTimecode t = Timecode(frame);
            return string.Format("{0:00}:{1:00}:{2:00}{3}{4:00}", t.hours, t.minutes, t.seconds, frameSeparator, t.frames);
        }

        // Every KeyFrameInterval-th frame of the media is a key frame.

        public FrameType CurrentFrameType
        {
            get { return currentMedia.Length == 0 ? FrameType.NONE_PICTURE : Position % KeyFrameInterval == 0 ? FrameType.I_PICTURE : FrameType.P_PICTURE; }
        }

        public VideoFrameInformation CurrentVideoFrameInformation
        {
            get
            {
                return new VideoFrameInformation { presentation_time_stamp = Position / Rate, frame_number = (uint)Position, frame_type = CurrentFrameType, timecode = Timecode(Position) };
            }
        }

        private List<int> KeyFrames()
        {
            List<int> frames = new List<int>();
            for (int frame = 0; currentMedia.Length != 0 && frame < start + duration; frame += KeyFrameInterval) frames.Add(frame);
            return frames;
        }

        public uint[] KeyFrameNumbersEncoded { get { return KeyFrames().ConvertAll(f => (uint)f).ToArray(); } }

        public uint[] KeyFrameNumbersDisplay { get { return KeyFrameNumbersEncoded; } }

        public SmpteTimecode[] KeyFrameSmpteTimecode { get { return KeyFrames().ConvertAll(Timecode).ToArray(); } }

        public double[] KeyFrameOffsetPTS { get { return KeyFrames().ConvertAll(f => f / Rate).ToArray(); } }

        public bool MediaHasIndex(string media) { return File.Exists(media); }

        public bool RemoveMediaIndex(string media) { return false; }

        // Overlay, captions and settings

        public bool SetOverlay(int width, int height, int stride, int bpp, IntPtr ppBits)
        {
            if (overlay != null) overlay.Dispose();
            overlay = null;
            if (width > 0 && height > 0 && ppBits != IntPtr.Zero)
            {
                using (Bitmap bits = new Bitmap(width, height, stride, bpp == 24 ? PixelFormat.Format24bppRgb : PixelFormat.Format32bppArgb, ppBits))
                    overlay = new Bitmap(bits);
            }
            Invalidate();
            return true;
        }

        public bool GetOverlay(out int width, out int height, out int stride, out int bpp, out int pBits)
        {
            width = overlay == null ? 0 : overlay.Width;
            height = overlay == null ? 0 : overlay.Height;
            stride = width * 4;
            bpp = overlay == null ? 0 : 32;
            pBits = 0;
            return overlay != null;
        }

        public bool CaptureOverlayToByteStream(out object bmpdata)
        {
            bmpdata = overlay == null ? null : Bmp(overlay);
            return overlay != null;
        }

        public bool SetTopFont(string facename, int size, bool bold, bool italic, bool underline, bool strikeout)
        {
            topFont = NewFont(facename, size, bold, italic, underline, strikeout);
            Invalidate();
            return true;
        }

        public bool SetBottomFont(string facename, int size, bool bold, bool italic, bool underline, bool strikeout)
        {
            bottomFont = NewFont(facename, size, bold, italic, underline, strikeout);
            Invalidate();
            return true;
        }

        private static Font NewFont(string facename, int size, bool bold, bool italic, bool underline, bool strikeout)
        {
            FontStyle style = (bold ? FontStyle.Bold : 0) | (italic ? FontStyle.Italic : 0) | (underline ? FontStyle.Underline : 0) | (strikeout ? FontStyle.Strikeout : 0);
            return new Font(facename, Math.Max(size, 1), style);
        }

        public bool AudioEnabled { get; set; }
        public bool AccelerateH264VideoDecoding { get; set; }
        public bool AccelerateMpeg2VideoDecoding { get; set; }
        public uint TopSize { get; set; }
        public uint BottomSize { get; set; }
        public string TopText { get; set; }
        public string BottomText { get; set; }
        public uint TopForeColor { get; set; }
        public uint BottomForeColor { get; set; }
        public bool TopVisible { get; set; }
        public TextAlignment BottomTextAlignment { get; set; }
        public int ColorLevel { get; set; }
        public bool GammaCorrection { get; set; }
        public bool DualVideoEnabled { get; set; }
        public uint FullScreenMonitor { get; set; }
        public bool MaintainVideoAspectRatio { get; set; }
        public bool LoggingEnabled { get; set; }
        public string LoggingOutputDirectory { get; set; }
        public bool OverlayEnabled { get; set; }
        public int Volume { get; set; }

        public bool FullScreen
        {
            get { return fullScreenWindow != null; }
            set
            {
                if (InvokeRequired) { Invoke(new MethodInvoker(() => FullScreen = value)); return; }
                if (FullScreen == value) return;
                if (value)
                {
                    fullScreenWindow = new FullScreenWindow(this);
                    fullScreenWindow.Show();
                }
                else
                {
                    fullScreenWindow.Dispose();
                    fullScreenWindow = null;
                }
                Raise(FullScreenVisibilityChanged, value);
            }
        }

        /// <summary>
        /// The frame over the whole FullScreenMonitor screen, with the top and bottom texts. Its keys
        /// go through the player, so the form that holds the player sees them as its own.
        /// </summary>
        private sealed class FullScreenWindow : Form
        {
            private readonly CalroMexAxStandIn player;
            private readonly Timer repaint = new Timer { Interval = 33 };

            public FullScreenWindow(CalroMexAxStandIn player)
            {
                this.player = player;
                FormBorderStyle = FormBorderStyle.None;
                StartPosition = FormStartPosition.Manual;
                Bounds = Screen.AllScreens[player.FullScreenMonitor].Bounds;
                ShowInTaskbar = false;
                TopMost = true;
                BackColor = Color.Black;
                DoubleBuffered = true;
                repaint.Tick += (sender, e) => Invalidate();
                repaint.Start();
            }

            protected override void OnPaint(PaintEventArgs e) { player.Draw(e.Graphics, ClientRectangle, true); }

            protected override bool ProcessKeyMessage(ref Message m) { return player.ProcessKeyMessage(ref m); }

            protected override void Dispose(bool disposing)
            {
                if (disposing) repaint.Dispose();
                base.Dispose(disposing);
            }
        }

        public void Zoom(double factor, int x, int y) { }

        // What the stand-in reports about the video and the machine

        public int VideoNativeWidth { get { return currentMedia.Length == 0 ? 0 : 1280; } }
        public int VideoNativeHeight { get { return currentMedia.Length == 0 ? 0 : 720; } }
        public int VideoPreferredDisplayWidth { get { return VideoNativeWidth; } }
        public int VideoPreferredDisplayHeight { get { return VideoNativeHeight; } }
        public int VideoAspectRatioWidth { get { return 16; } }
        public int VideoAspectRatioHeight { get { return 9; } }
        public bool VideoHardwareAccelerationAvailable { get { return true; } }
        public bool CPUSupportsVideoAcceleration { get { return false; } }
        public bool CanAdjustColorLevel { get { return true; } }
        public VideoRenderer VideoRenderer { get { return VideoRenderer.GDI; } }
        public AudioRenderer AudioRenderer { get { return AudioRenderer.UnknownAudioRenderer; } }
        public VideoType CurrentVideoType { get { return VideoType.UNKNOWN_VIDEO; } }
        public AudioType CurrentAudioType { get { return AudioType.UNKNOWN_AUDIO; } }
        public ContainerFormatType CurrentContainerFormatType { get { return ContainerFormatType.UNKNOWN_CONTAINER; } }
        public uint AudioBitRate { get { return 0; } }
        public uint AudioBitsPerSample { get { return 0; } }
        public uint AudioChannelCount { get { return 0; } }
        public uint AudioSampleFrequency { get { return 0; } }
        public uint NumberMonitors { get { return (uint)Screen.AllScreens.Length; } }

        public uint MonitorRefreshRate(uint monitor_number) { return 60; }

        public string MonitorToDisplay(uint monitor_number) { return Screen.AllScreens[monitor_number].DeviceName; }

        public uint DisplayToMonitor(string display_name) { return (uint)Array.FindIndex(Screen.AllScreens, s => s.DeviceName == display_name); }

        public bool MonitorSupportsDirect3D(uint display_number) { return false; }

        public bool DisplaySupportsDirect3D(string display_name) { return false; }

        public uint DisplayRefreshRate(string display_name) { return 60; }

        public bool IsVideoRendererAvailable(VideoRenderer renderer) { return renderer == VideoRenderer.GDI; }

        public bool IsAudioRendererAvailable(AudioRenderer renderer) { return false; }

        // Rendering to file: the stand-in copies the media, it does not cut or encode.

        public bool RenderMediaToFile(string media, int start, int stop, bool audio_enabled, uint Max_Volume, uint Fade_In, uint Fade_Out, stdole.IPictureDisp Overlay, int overlay_markin, int overlay_markout, bool gamma_correction, int color_level, string output, RenderFileMode mode, out ErrorCode err)
        {
            return Copy(media, new object[] { output }, out err);
        }

        public bool SplitMedia(string media, object mark_ins, object mark_outs, object output_files, SplitMediaMode flags, out object split_mark_ins, out object split_mark_outs, out ErrorCode err)
        {
            split_mark_ins = mark_ins;
            split_mark_outs = mark_outs;
            return Copy(media, output_files as Array ?? new object[] { output_files }, out err);
        }

        private static bool Copy(string media, Array outputs, out ErrorCode err)
        {
            err = File.Exists(media) ? ErrorCode.None : ErrorCode.Invalid_Media;
            if (err != ErrorCode.None) return false;
            foreach (object output in outputs) File.Copy(media, Convert.ToString(output), true);
            return true;
        }

        // The frame

        public bool CaptureCurrentFrameToBMP(string filename)
        {
            if (currentMedia.Length == 0) return false;
            using (Bitmap frame = Frame()) frame.Save(filename, ImageFormat.Bmp);
            return true;
        }

        public bool CaptureCurrentFrameToClipboard()
        {
            if (currentMedia.Length == 0) return false;
            using (Bitmap frame = Frame()) Clipboard.SetImage(frame);
            return true;
        }

        public bool CaptureCurrentFrameToByteStream(out object bmpdata)
        {
            bmpdata = null;
            if (currentMedia.Length == 0) return false;
            using (Bitmap frame = Frame()) bmpdata = Bmp(frame);
            return true;
        }

        private Bitmap Frame()
        {
            Bitmap frame = new Bitmap(VideoNativeWidth, VideoNativeHeight);
            using (Graphics g = Graphics.FromImage(frame)) Draw(g, new Rectangle(Point.Empty, frame.Size), false);
            return frame;
        }

        private static byte[] Bmp(Image image)
        {
            using (MemoryStream stream = new MemoryStream())
            {
                image.Save(stream, ImageFormat.Bmp);
                return stream.ToArray();
            }
        }

        /// <summary>
        /// The top and bottom texts are drawn only in full screen.
        /// </summary>
        private void Draw(Graphics g, Rectangle area, bool texts)
        {
            g.FillRectangle(Brushes.Black, area);
            if (OverlayEnabled && overlay != null) g.DrawImage(overlay, area);
            StringFormat centre = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center };
            if (currentMedia.Length != 0)
                g.DrawString(Path.GetFileName(currentMedia) + "\n" + PositionSMPTE + "  (frame " + Position + " of " + Duration + ")", Font, Brushes.Gray, area, centre);
            if (texts && TopVisible && !string.IsNullOrEmpty(TopText))
                using (Brush brush = new SolidBrush(ColorTranslator.FromOle((int)TopForeColor)))
                    g.DrawString(TopText, topFont, brush, new RectangleF(area.X, area.Y, area.Width, Math.Max(TopSize, topFont.Height)), new StringFormat { Alignment = StringAlignment.Center });
            if (texts && !string.IsNullOrEmpty(BottomText))
                using (Brush brush = new SolidBrush(ColorTranslator.FromOle((int)BottomForeColor)))
                    g.DrawString(BottomText, bottomFont, brush, new RectangleF(area.X, area.Bottom - Math.Max(BottomSize, bottomFont.Height), area.Width, Math.Max(BottomSize, bottomFont.Height)),
                        new StringFormat { Alignment = (StringAlignment)BottomTextAlignment });
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Draw(e.Graphics, ClientRectangle, false);
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            if (initialized) return;
            initialized = true;
            BeginInvoke(new MethodInvoker(() => Raise(Initialized)));
        }

        // Mouse events as the player reports them: buttons, position and the size of the picture.

        private MouseKeys MouseKeysOf(MouseButtons buttons)
        {
            MouseKeys keys = 0;
            if ((buttons & MouseButtons.Left) != 0) keys |= MouseKeys.LEFT_BUTTON;
            if ((buttons & MouseButtons.Right) != 0) keys |= MouseKeys.RIGHT_BUTTON;
            if ((buttons & MouseButtons.Middle) != 0) keys |= MouseKeys.MIDDLE_BUTTON;
            if ((ModifierKeys & Keys.Shift) != 0) keys |= MouseKeys.SHIFT_BUTTON;
            if ((ModifierKeys & Keys.Control) != 0) keys |= MouseKeys.CONTROL_BUTTON;
            return keys;
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Raise(MouseButtonDown, MouseKeysOf(e.Button), e.X, e.Y, Width, Height);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            Raise(MouseButtonUp, MouseKeysOf(e.Button), e.X, e.Y, Width, Height);
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            Raise(MouseDblClk, MouseKeysOf(e.Button), e.X, e.Y, Width, Height);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            Raise(mouseMove, MouseKeysOf(e.Button), e.X, e.Y, Width, Height);
        }

        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);
            Raise(mouseEnter);
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            Raise(mouseLeave);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) playTimer.Dispose();
            base.Dispose(disposing);
        }
    }
}
