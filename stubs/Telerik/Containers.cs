// Stands in for Telerik UI for WinForms: split containers, page views, tabbed form, breadcrumb, drop-down button,
// track bar and the grid layout element, on plain WinForms controls.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Telerik.WinControls.Layouts;
using Telerik.WinControls.Primitives;
using Telerik.WinControls.UI.Docking;

namespace Telerik.WinControls.UI.Docking
{
    /// <summary>
    /// Each Rad control here hosts a plain WinForms control (tab controls, a tool strip, a button
    /// with a context menu, a track bar) and keeps element trees beside it for callers to read.
    /// Only RadSplitContainer places its children itself, in OnLayout, reading each panel's
    /// SizeInfo, whose setters call back into the parent's layout.
    /// </summary>
    public enum SplitPanelSizeMode { Auto, Relative, Absolute, Fill }
}

namespace Telerik.WinControls.UI
{
    /// <summary>An element with a fill and a border, in that order.</summary>
    public class SplitPanelElement : LightVisualElement
    {
        protected override void CreateChildElements()
        {
            Children.Add(new FillPrimitive());
            Children.Add(new Primitives.BorderPrimitive());
        }
    }

    public class SplitPanelSizeInfo
    {
        internal Action Changed;
        private SplitPanelSizeMode sizeMode;
        private Size absoluteSize;
        public SplitPanelSizeMode SizeMode { get { return sizeMode; } set { sizeMode = value; Changed?.Invoke(); } }
        public Size AbsoluteSize { get { return absoluteSize; } set { absoluteSize = value; Changed?.Invoke(); } }
        /// <summary>
        /// SplitterCorrection and AutoSizeScale are only stored, and RadSplitContainer's layout
        /// never reads them, while Telerik's container uses them when sizing panels.
        /// </summary>
        public Size SplitterCorrection { get; set; }
        public SizeF AutoSizeScale { get; set; }
    }

    public class SplitPanel : RadControl
    {
        public SplitPanel()
        {
            RootElement.Children.Add(new SplitPanelElement());
            SizeInfo.Changed = () => Parent?.PerformLayout();
        }
        public SplitPanelSizeInfo SizeInfo { get; } = new SplitPanelSizeInfo();
    }

    public class SplitterElement : LightVisualElement
    {
        internal Rectangle Area;
        internal int Index;
        public LightVisualElement Layout { get; } = new LightVisualElement();
    }

    /// <summary>
    /// Lays its split panels side by side (Orientation Vertical) or one under another, an absolute panel at its
    /// own size and the others sharing the rest; a splitter between two panels can be dragged unless collapsed.
    /// </summary>
    public class RadSplitContainer : RadControl
    {
        private Orientation orientation = Orientation.Vertical;
        /// <summary>
        /// The splitter width is fixed at 4 pixels; Telerik's container lets callers set it through
        /// a SplitterWidth property.
        /// </summary>
        private readonly int splitterWidth = 4;
        private SplitterElement dragging;
        private int dragStart;

        public RadSplitContainer() { RootElement.Children.Add(new SplitPanelElement()); }

        public Orientation Orientation { get { return orientation; } set { orientation = value; PerformLayout(); } }
        public event SplitterEventHandler SplitterMoved;
        public List<SplitterElement> Splitters { get; } = new List<SplitterElement>();
        private IEnumerable<SplitPanel> SplitPanels { get { return Controls.OfType<SplitPanel>(); } }

        private bool Across { get { return orientation == Orientation.Vertical; } }
        private int Length(Size size) { return Across ? size.Width : size.Height; }

        protected override void OnControlAdded(ControlEventArgs e) { base.OnControlAdded(e); SyncSplitters(); }
        protected override void OnControlRemoved(ControlEventArgs e) { base.OnControlRemoved(e); SyncSplitters(); }

        private void SyncSplitters()
        {
            int needed = Math.Max(0, Controls.OfType<SplitPanel>().Count() - 1);
            while (Splitters.Count < needed) Splitters.Add(new SplitterElement { Index = Splitters.Count });
            while (Splitters.Count > needed) Splitters.RemoveAt(Splitters.Count - 1);
        }

        // Panels count as hidden until the window shows, so the layout runs again then.
        protected override void OnVisibleChanged(EventArgs e) { base.OnVisibleChanged(e); PerformLayout(); }

        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            var panels = SplitPanels.Where(p => p.Visible).ToList();
            if (panels.Count == 0) return;
            int total = Length(ClientSize) - splitterWidth * (panels.Count - 1);
            int fixedLength = panels.Where(p => p.SizeInfo.SizeMode == SplitPanelSizeMode.Absolute).Sum(p => Length(p.SizeInfo.AbsoluteSize));
            var shared = panels.Where(p => p.SizeInfo.SizeMode != SplitPanelSizeMode.Absolute).ToList();
            int weights = shared.Count;
            int rest = Math.Max(0, total - fixedLength);
            int position = 0;
            for (int i = 0; i < panels.Count; i++)
            {
                var p = panels[i];
                // Auto, Relative and Fill panels all get an equal share of what absolute panels
                // leave, and the last visible panel takes whatever remains; Telerik instead sizes
                // Relative panels by a ratio they carry.
                int length = p.SizeInfo.SizeMode == SplitPanelSizeMode.Absolute ? Length(p.SizeInfo.AbsoluteSize)
                    : shared.Count == 0 ? 0 : rest / weights;
                if (i == panels.Count - 1) length = Math.Max(0, Length(ClientSize) - position);
                p.Bounds = Across ? new Rectangle(position, 0, length, ClientSize.Height) : new Rectangle(0, position, ClientSize.Width, length);
                position += length;
                if (i < Splitters.Count)
                {
                    Splitters[i].Area = Across ? new Rectangle(position, 0, splitterWidth, ClientSize.Height) : new Rectangle(0, position, ClientSize.Width, splitterWidth);
                    position += splitterWidth;
                }
            }
        }


        private SplitterElement SplitterAt(Point point)
        {
            return Splitters.FirstOrDefault(s => s.Area.Contains(point) && s.Layout.Visibility == ElementVisibility.Visible);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            dragging = e.Button == MouseButtons.Left ? SplitterAt(e.Location) : null;
            dragStart = Across ? e.X : e.Y;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (dragging == null) { Cursor = SplitterAt(e.Location) == null ? Cursors.Default : Across ? Cursors.VSplit : Cursors.HSplit; return; }
        }

        /// <summary>Ends a drag: the panel before the splitter takes the new size as its absolute size.</summary>
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (dragging == null) return;
            var panels = SplitPanels.Where(p => p.Visible).ToList();
            var before = panels[dragging.Index];
            int delta = (Across ? e.X : e.Y) - dragStart;
            dragging = null;
            var size = new Size(Across ? Math.Max(0, before.Width + delta) : before.Width, Across ? before.Height : Math.Max(0, before.Height + delta));
            before.SizeInfo.AbsoluteSize = size;
            before.SizeInfo.SizeMode = SplitPanelSizeMode.Absolute;
            SplitterMoved?.Invoke(this, new SplitterEventArgs(e.X, e.Y, e.X, e.Y));
        }
    }

    /// <summary>Pages shown as the tabs of a WinForms TabControl; a page added to the controls joins the tabs.</summary>
    public class RadPageView : RadControl
    {
        /// <summary>
        /// Pages always appear as WinForms tabs; Telerik's page view also offers other view modes,
        /// such as stacked or Outlook-style pages.
        /// </summary>
        private readonly TabControl tabs = new TabControl();
        public RadPageView()
        {
            Pages.Added = (i, page) => tabs.TabPages.Insert(i, page);
            Pages.Removed = page => tabs.TabPages.Remove(page);
            Host(tabs);
        }
        public ElementList<RadPageViewPage> Pages { get; } = new ElementList<RadPageViewPage>();
        public RadPageViewPage SelectedPage { get { return tabs.SelectedTab as RadPageViewPage; } set { tabs.SelectedTab = value; } }
        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is RadPageViewPage page && !Pages.Contains(page)) Pages.Add(page);
        }
    }

    public class RadPageViewPage : TabPage
    {
    }

    /// <summary>Tabs of a WinForms TabControl; a tab added to the controls joins the tabs.</summary>
    public class RadTabbedFormControl : RadControl
    {
        private readonly TabControl tabs = new TabControl();
        public RadTabbedFormControl() { Host(tabs); }
        public RadTabbedFormControlTab SelectedTab { get { return tabs.SelectedTab as RadTabbedFormControlTab; } set { tabs.SelectedTab = value; } }
        /// <summary>
        /// These five settings are stored and nothing reads them, so the hosted TabControl shows no
        /// window, new-tab or close buttons and sizes its tabs itself. In Telerik's control they
        /// show or hide those buttons and set the tab width.
        /// </summary>
        public bool CloseButton { get; set; }
        public bool MaximizeButton { get; set; }
        public bool MinimizeButton { get; set; }
        public bool ShowNewTabButton { get; set; }
        public bool ShowTabCloseButton { get; set; }
        public int TabWidth { get; set; }
        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is RadTabbedFormControlTab tab) tabs.TabPages.Add(tab);
        }
    }

    public class RadTabbedFormControlTab : TabPage { }

    public class RadDropDownButtonElement : RadButtonElement
    {
        public RadButtonElement ActionButton { get; } = new RadButtonElement();
        public RadArrowButtonElement ArrowButton { get; } = new RadArrowButtonElement();
    }

    public class RadSplitButtonElement : RadDropDownButtonElement
    {
        internal RadTreeNode Node;
    }

    /// <summary>A button that opens its menu items below it.</summary>
    public class RadDropDownButton : RadControl
    {
        private readonly Button button = new Button();
        private readonly ContextMenuStrip menu = new ContextMenuStrip();
        public RadDropDownButton()
        {
            Items.Attach(menu.Items);
            button.Click += (s, e) => menu.Show(this, new Point(0, Height));
            RootElement.Children.Add(DropDownButtonElement);
            Host(button);
        }
        public RadDropDownButtonElement DropDownButtonElement { get; } = new RadDropDownButtonElement();
        public RadItemOwnerCollection Items { get; } = new RadItemOwnerCollection();
        public Image Image { get { return button.Image; } set { button.Image = value; } }
    }

    public class RadBreadCrumbElement : LightVisualElement
    {
        private readonly RadBreadCrumb owner;
        internal RadBreadCrumbElement(RadBreadCrumb owner) { this.owner = owner; }
        /// <summary>The tree the breadcrumb walks: its DefaultTreeView, else its own.</summary>
        public RadTreeView InternalTreeViewElement { get { return owner.Tree; } }
    }

    /// <summary>
    /// Shows the path of the selected node of its tree (the DefaultTreeView it follows, else its own) as a row of split
    /// buttons; a button selects its node, its drop-down lists the node's children. Setting Path selects the node it
    /// names and raises PathParsed.
    /// </summary>
    public class RadBreadCrumb : RadControl
    {
        private readonly ToolStrip strip = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden };
        private readonly RadTreeView own = new RadTreeView();
        private RadTreeView tree;

        public RadBreadCrumb()
        {
            tree = own;
            BreadCrumbElement = new RadBreadCrumbElement(this);
            RootElement.Children.Add(BreadCrumbElement);
            Host(strip);
        }

        internal RadTreeView Tree { get { return tree; } }

        /// <summary>The tree whose selected node the breadcrumb shows as it changes.</summary>
        public RadTreeView DefaultTreeView
        {
            get { return tree == own ? null : tree; }
            set
            {
                if (tree != own) tree.SelectedNodeChanged -= TreeSelectedNodeChanged;
                tree = value ?? own;
                if (tree != own) tree.SelectedNodeChanged += TreeSelectedNodeChanged;
            }
        }

        private void TreeSelectedNodeChanged(object sender, RadTreeViewEventArgs e) { ShowPath(e.Node); }

        public RadBreadCrumbElement BreadCrumbElement { get; }
        public RadTreeNodeCollection Nodes { get { return tree.Nodes; } }
        public string PathSeparator { get { return tree.PathSeparator; } set { tree.PathSeparator = value; } }
        public event EventHandler<BreadCrumb.PathParsedEventArgs> PathParsed;
        public event EventHandler<BreadCrumb.SplitButtonCreatedEventArgs> SplitButtonCreated;

        public string Path
        {
            get { return tree.SelectedNode?.FullPath ?? ""; }
            set
            {
                RadTreeNode found = null;
                var nodes = tree.Nodes;
                foreach (var part in (value ?? "").Split(new[] { PathSeparator }, StringSplitOptions.RemoveEmptyEntries))
                {
                    found = nodes.FirstOrDefault(n => n.Text == part);
                    if (found == null) break;
                    nodes = found.Nodes;
                }
                if (found == null) return;
                tree.SelectedNode = found;
                ShowPath(found);
                PathParsed?.Invoke(this, new BreadCrumb.PathParsedEventArgs(found));
            }
        }

        private void ShowPath(RadTreeNode node)
        {
            strip.Items.Clear();
            var path = new List<RadTreeNode>();
            for (var n = node; n != null; n = n.Parent) path.Insert(0, n);
            foreach (var n in path)
            {
                var button = new ToolStripSplitButton(n.Text);
                var target = n;
                button.ButtonClick += (s, e) => Path = target.FullPath;
                foreach (var child in n.Nodes)
                {
                    var c = child;
                    button.DropDownItems.Add(child.Text, null, (s, e) => Path = c.FullPath);
                }
                strip.Items.Add(button);
                SplitButtonCreated?.Invoke(this, new BreadCrumb.SplitButtonCreatedEventArgs(new RadSplitButtonElement { Node = n, Text = n.Text }));
            }
        }
    }

    public class TrackBarRange
    {
        public TrackBarRange() { }
        public TrackBarRange(float start, float end, string name) { Start = start; End = end; Name = name; }
        public float Start { get; set; }
        public float End { get; set; }
        public string Name { get; set; }    }

    public class TrackBarRangeCollection : ElementList<TrackBarRange>
    {
        public TrackBarRange this[string name] { get { return this.FirstOrDefault(r => r.Name == name); } }
    }

    public class TrackBarThumbElement : LightVisualElement { }

    public class TrackBarIndicatorElement : LightVisualElement
    {
        public TrackBarThumbElement EndThumbElement { get; } = new TrackBarThumbElement();
    }

    public class TrackBarBodyElement : LightVisualElement
    {
        public LightVisualElement IndicatorContainerElement { get; } = new LightVisualElement();
    }

    public class TrackBarElement : LightVisualElement
    {
        public TrackBarBodyElement BodyElement { get; } = new TrackBarBodyElement();
    }

    /// <summary>A WinForms TrackBar; each range gets an indicator element after the first.</summary>
    public class RadTrackBar : RadControl
    {
        private readonly TrackBar bar = new TrackBar { TickStyle = TickStyle.BottomRight };
        public RadTrackBar()
        {
            var indicators = TrackBarElement.BodyElement.IndicatorContainerElement.Children;
            indicators.Add(new TrackBarIndicatorElement());
            // Ranges only add or remove indicator elements, and the hosted TrackBar keeps one
            // thumb and draws no ranges; Telerik's track bar in a range mode gives each range its
            // own thumbs.
            Ranges.Added = (i, r) => indicators.Add(new TrackBarIndicatorElement());
            Ranges.Removed = r => { if (indicators.Count > 1) indicators.RemoveAt(indicators.Count - 1); };
            bar.Scroll += (s, e) => Scroll?.Invoke(this, new ScrollEventArgs(ScrollEventType.ThumbTrack, bar.Value));
            bar.ValueChanged += (s, e) => ValueChanged?.Invoke(this, e);
            RootElement.Children.Add(TrackBarElement);
            Host(bar);
        }
        public TrackBarElement TrackBarElement { get; } = new TrackBarElement();
        public TrackBarRangeCollection Ranges { get; } = new TrackBarRangeCollection();
        public event ScrollEventHandler Scroll;
        public event EventHandler ValueChanged;
        public float Value { get { return bar.Value; } set { bar.Value = (int)Math.Max(bar.Minimum, Math.Min(bar.Maximum, value)); } }
        public float Minimum { get { return bar.Minimum; } set { bar.Minimum = (int)value; } }
        public float Maximum { get { return bar.Maximum; } set { bar.Maximum = (int)value; } }
        public int SmallTickFrequency { get { return bar.SmallChange; } set { bar.SmallChange = Math.Max(1, value); bar.TickFrequency = Math.Max(1, value); } }
        public int LargeTickFrequency { get { return bar.LargeChange; } set { bar.LargeChange = Math.Max(1, value); } }
    }
}

namespace Telerik.WinControls.UI.BreadCrumb
{
    public class PathParsedEventArgs : EventArgs
    {
        public PathParsedEventArgs(RadTreeNode selectedNode) { SelectedNode = selectedNode; }
        public RadTreeNode SelectedNode { get; }
    }

    public class SplitButtonCreatedEventArgs : EventArgs
    {
        public SplitButtonCreatedEventArgs(RadSplitButtonElement element) { SplitButtonElement = element; }
        public RadSplitButtonElement SplitButtonElement { get; }
    }
}

namespace Telerik.WinControls.Layouts
{
    /// <summary>
    /// Columns, Rows and the two index properties are only stored, and nothing here arranges
    /// children by them; Telerik's GridLayout places its child elements in those rows and columns.
    /// </summary>
    public class GridLayout : LayoutPanel
    {
        public static readonly RadProperty RowIndexProperty = new RadProperty("RowIndex");
        public static readonly RadProperty ColumnIndexProperty = new RadProperty("ColumnIndex");
        public List<GridLayoutColumn> Columns { get; } = new List<GridLayoutColumn>();
        public List<GridLayoutRow> Rows { get; } = new List<GridLayoutRow>();
    }

    public enum GridLayoutSizingType { Auto, Fixed, Proportional }

    public class GridLayoutColumn
    {
        public GridLayoutSizingType SizingType { get; set; }
        public float FixedWidth { get; set; }
    }

    public class GridLayoutRow
    {
        public GridLayoutSizingType SizingType { get; set; }
        public float FixedHeight { get; set; }
    }

}
