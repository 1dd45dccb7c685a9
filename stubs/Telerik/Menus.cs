// Stands in for Telerik UI for WinForms: context menus and command bars, shown through a ContextMenuStrip and
// ToolStrips whose entries raise the Click of the items they show.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Telerik.WinControls.UI
{
    /// <summary>A collection that tells its owner of each element that comes in or goes out.</summary>
    public class ElementList<T> : Collection<T>
    {
        internal Action<int, T> Added;
        internal Action<T> Removed;
        public void AddRange(params T[] items) { foreach (var item in items) Add(item); }
        protected override void InsertItem(int index, T item) { base.InsertItem(index, item); Added?.Invoke(index, item); }
        protected override void SetItem(int index, T item) { RemoveItem(index); InsertItem(index, item); }
        protected override void RemoveItem(int index) { var item = this[index]; base.RemoveItem(index); Removed?.Invoke(item); }
        protected override void ClearItems() { while (Count > 0) RemoveItem(Count - 1); }
    }

    public enum RadPopupCloseReason { Mouse, Keyboard, CloseCalled, AppFocusChange, ParentClosed }

    public class RadDropDownMenu
    {
        internal readonly ToolStripDropDown Strip;
        public RadDropDownMenu() { Strip = new ContextMenuStrip(); Items.Attach(Strip.Items); }
        internal RadItemOwnerCollection Items { get; } = new RadItemOwnerCollection();
        /// <summary>
        /// The reason is ignored and the strip simply closes, unlike Telerik, which passes the
        /// reason on to the popup's closing and closed events.
        /// </summary>
        public void ClosePopup(RadPopupCloseReason reason) { Strip.Close(); }
        internal void Show(Point screenLocation) { Strip.Show(screenLocation); }
        internal void Show(Control control, Point location) { Strip.Show(control, location); }
    }

    public class RadContextMenu : Component
    {
        public RadContextMenu() { }
        public RadContextMenu(IContainer container) : this() { container?.Add(this); }
        public RadDropDownMenu DropDown { get; } = new RadDropDownMenu();
        public RadItemOwnerCollection Items { get { return DropDown.Items; } }
        public void Show(Point screenLocation) { DropDown.Show(screenLocation); }
        public void Show(int x, int y) { DropDown.Show(new Point(x, y)); }
        public void Show(Control control, Point location) { DropDown.Show(control, location); }
        public void Show(Control control, int x, int y) { DropDown.Show(control, new Point(x, y)); }
        protected override void Dispose(bool disposing) { if (disposing) DropDown.Strip.Dispose(); base.Dispose(disposing); }
    }

    public class RadCommandBarBaseItem : RadButtonItem
    {
        /// <summary>
        /// Only stored: nothing in this stub reads it, whereas Telerik uses it to show or hide the
        /// item's text.
        /// </summary>
        public bool DrawText { get; set; }
    }

    public class CommandBarButton : RadCommandBarBaseItem { }

    public class CommandBarLabel : RadCommandBarBaseItem
    {
        internal override ToolStripItem CreateStripItem() { return new ToolStripLabel(); }
    }

    public class CommandBarSeparator : RadCommandBarBaseItem
    {
        internal override ToolStripItem CreateStripItem() { return new ToolStripSeparator(); }
    }

    public class CommandBarDropDownButton : RadCommandBarBaseItem
    {
        internal override ToolStripItem CreateStripItem()
        {
            var button = new ToolStripDropDownButton();
            Items.Attach(button.DropDownItems);
            return button;
        }
        public RadItemOwnerCollection Items { get; } = new RadItemOwnerCollection();
    }

    public class CommandBarStripElement : LightVisualElement
    {
        internal readonly ToolStrip Bar = new ToolStrip { Dock = DockStyle.Left, GripStyle = ToolStripGripStyle.Hidden, AutoSize = true };
        public CommandBarStripElement() { Items.Attach(Bar.Items); }
        public RadItemOwnerCollection Items { get; } = new RadItemOwnerCollection();
        public string DisplayName { get; set; }
        /// <summary>
        /// Neither flag has any effect in this stub; in Telerik they let the user drag the strip
        /// within the bar or float it in its own window.
        /// </summary>
        public bool EnableDragging { get; set; }
        public bool EnableFloating { get; set; }
        /// <summary>
        /// These are bare elements not tied to the ToolStrip, so changing them alters nothing on
        /// screen, unlike Telerik, where they are the strip's overflow button and grip.
        /// </summary>
        public LightVisualElement OverflowButton { get; } = new LightVisualElement();
        public LightVisualElement Grip { get; } = new LightVisualElement();
        public Size Size { get { return Bar.Size; } }
        public Point Location { get { return Bar.Location; } }
        /// <summary>Moves the strip to a place of its own in its row.</summary>
        public PointF DesiredLocation
        {
            get { return Bar.Location; }
            set { Bar.Dock = DockStyle.None; Bar.Location = Point.Round(value); }
        }
        protected internal override void OnChanged() { Bar.Visible = Visibility == ElementVisibility.Visible; }
    }

    public class CommandBarRowElement : LightVisualElement
    {
        internal readonly Panel Row = new Panel { Dock = DockStyle.Top, Height = 30 };
        public CommandBarRowElement()
        {
            Strips.Added = (i, strip) => { Row.Controls.Add(strip.Bar); Row.Controls.SetChildIndex(strip.Bar, 0); };
            Strips.Removed = strip => Row.Controls.Remove(strip.Bar);
        }
        public ElementList<CommandBarStripElement> Strips { get; } = new ElementList<CommandBarStripElement>();
    }

    public class RadCommandBarElement : LightVisualElement
    {
        public ElementList<CommandBarRowElement> Rows { get; } = new ElementList<CommandBarRowElement>();
    }

    /// <summary>A bar of rows, each a panel of tool strips.</summary>
    public class RadCommandBar : RadControl
    {
        public RadCommandBar()
        {
            CommandBarElement.Rows.Added = (i, row) => { Controls.Add(row.Row); Controls.SetChildIndex(row.Row, 0); };
            CommandBarElement.Rows.Removed = row => Controls.Remove(row.Row);
            RootElement.Children.Add(CommandBarElement);
        }
        public RadCommandBarElement CommandBarElement { get; } = new RadCommandBarElement();
        public ElementList<CommandBarRowElement> Rows { get { return CommandBarElement.Rows; } }
    }
}
