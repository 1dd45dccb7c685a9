// Stands in for Telerik UI for WinForms: RadControl, its element tree and the themes (a no-op).
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Telerik.WinControls.UI;

namespace Telerik.WinControls
{
    /// <summary>The root of a control's elements.</summary>
    public class RootRadElement : VisualElement
    {
        internal Control Control;
        /// <summary>The bounds the designer recorded; the control keeps its own.</summary>
        public Rectangle ControlBounds { get; set; }
    }

    public class ComponentThemableElementTree
    {
        private readonly RadControl owner;
        internal ComponentThemableElementTree(RadControl owner) { this.owner = owner; RootElement = new RootRadElement { Control = owner }; }
        internal RootRadElement RootElement { get; }
        /// <summary>The element under a point in the control's client coordinates.</summary>
        public RadElement GetElementAtPoint(Point point) { return owner.ElementAt(point); }
    }

    /// <summary>
    /// Base of the stand-in controls. A control either draws nothing itself (panels) or hosts one plain
    /// WinForms control that fills it and whose input events it passes on as its own.
    /// </summary>
    public class RadControl : Control, ISupportInitialize
    {
        private Control hosted;

        public RadControl()
        {
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            ElementTree = new ComponentThemableElementTree(this);
        }

        public string ThemeName { get; set; }
        public event ToolTipTextNeededEventHandler ToolTipTextNeeded;
        private ToolTip tip;

        /// <summary>Shows the tool tip that the handlers give for the element under a point; the element is the sender.</summary>
        internal void ShowTip(Point location)
        {
            if (ToolTipTextNeeded == null) return;
            var element = ElementAt(location);
            var e = new ToolTipTextNeededEventArgs("");
            ToolTipTextNeeded(element, e);
            if (tip == null) tip = new ToolTip();
            if (string.IsNullOrEmpty(e.ToolTipText)) tip.Hide(hosted ?? this);
            else tip.Show(e.ToolTipText, hosted ?? this, location.X, location.Y + 20, 5000);
        }

        protected override void OnMouseHover(EventArgs e)
        {
            base.OnMouseHover(e);
            ShowTip(PointToClient(MousePosition));
        }
        public ComponentThemableElementTree ElementTree { get; }
        public RootRadElement RootElement { get { return ElementTree.RootElement; } }
        /// <summary>Looked up by name by the focus-border helper; a control that has it draws its own focus cues.</summary>
        public bool AllowShowFocusCues { get; set; }
        public RadElement GetChildAt(int index) { return RootElement.GetChildAt(index); }
        public void BeginInit() { }
        public void EndInit() { }
        public virtual void BeginUpdate() { }
        public virtual void EndUpdate() { }

        /// <summary>
        /// Puts a control into a tool strip. Mono's host disposes its control from the finalizer thread, which
        /// fails there, so the host is left to the ordinary Dispose of its strip.
        /// </summary>
        internal static ToolStripControlHost HostInStrip(Control control)
        {
            var host = new ToolStripControlHost(control);
            GC.SuppressFinalize(host);
            return host;
        }

        internal virtual RadElement ElementAt(Point point) { return RootElement.Children.Count > 0 ? RootElement.Children[0] : RootElement; }

        /// <summary>The plain WinForms control that does the work, filling this one.</summary>
        protected Control Hosted { get { return hosted; } }

        protected void Host(Control control)
        {
            hosted = control;
            control.Dock = DockStyle.Fill;
            control.Click += (s, e) => OnClick(e);
            control.DoubleClick += (s, e) => OnDoubleClick(e);
            control.MouseClick += (s, e) => OnMouseClick(e);
            control.MouseDoubleClick += (s, e) => OnMouseDoubleClick(e);
            control.MouseDown += (s, e) => OnMouseDown(e);
            control.MouseUp += (s, e) => OnMouseUp(e);
            control.MouseMove += (s, e) => OnMouseMove(e);
            control.MouseEnter += (s, e) => OnMouseEnter(e);
            control.MouseLeave += (s, e) => OnMouseLeave(e);
            control.MouseHover += (s, e) => OnMouseHover(e);
            control.KeyDown += (s, e) => OnKeyDown(e);
            control.KeyUp += (s, e) => OnKeyUp(e);
            control.KeyPress += (s, e) => OnKeyPress(e);
            control.GotFocus += (s, e) => OnGotFocus(e);
            control.LostFocus += (s, e) => OnLostFocus(e);
            control.Enter += (s, e) => OnEnter(e);
            control.Leave += (s, e) => OnLeave(e);
            control.TextChanged += (s, e) => OnTextChanged(e);
            control.DragEnter += (s, e) => OnDragEnter(e);
            control.DragOver += (s, e) => OnDragOver(e);
            control.DragDrop += (s, e) => OnDragDrop(e);
            control.DragLeave += (s, e) => OnDragLeave(e);
            Controls.Add(control);
        }

        public override string Text
        {
            get { return hosted != null ? hosted.Text : base.Text; }
            set { if (hosted != null) hosted.Text = value; else base.Text = value; }
        }

        public override bool AllowDrop
        {
            get { return base.AllowDrop; }
            set { base.AllowDrop = value; if (hosted != null) hosted.AllowDrop = value; }
        }

        public override ContextMenuStrip ContextMenuStrip
        {
            get { return base.ContextMenuStrip; }
            set { base.ContextMenuStrip = value; if (hosted != null) hosted.ContextMenuStrip = value; }
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            if (hosted != null && !hosted.Focused) hosted.Focus();
        }
    }

    public static class ThemeResolutionService
    {
        public static bool LoadPackageResource(string name) { return true; }
    }

    public enum RadDropDownStyle { DropDown, DropDownList }

    /// <summary>Applies its end value at once; the stand-in does not animate.</summary>
    public class AnimatedPropertySetting
    {
        public RadProperty Property { get; set; }
        public object StartValue { get; set; }
        public object EndValue { get; set; }
        public int Interval { get; set; }
        public int NumFrames { get; set; }
        public void ApplyValue(RadElement element)
        {
            if (Property == RadElement.BoundsProperty && EndValue is Rectangle r)
            {
                if (element is RootRadElement root && root.Control != null) root.Control.Bounds = r; else element.Bounds = r;
            }
        }
    }

    public class ToolTipTextNeededEventArgs : EventArgs
    {
        public ToolTipTextNeededEventArgs(string text) { ToolTipText = text; }
        public string ToolTipText { get; set; }
    }
    public delegate void ToolTipTextNeededEventHandler(object sender, ToolTipTextNeededEventArgs e);
}

namespace Telerik.WinControls.Themes
{
    public class FluentTheme : Component { }
    public class CrystalDarkTheme : Component { }
}

namespace Telerik.WinControls.Enumerations
{
    public enum ToggleState { Off, On, Indeterminate }
}
