// Stands in for Telerik UI for WinForms: RadTreeView on a WinForms TreeView (each RadTreeNode is shown by one
// TreeNode), and the drag-and-drop services of the tree and the list view.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Telerik.WinControls.UI
{
    public class RadTreeNode
    {
        internal readonly TreeNode Shown = new TreeNode();
        private RadTreeView treeView;
        private Color foreColor, backColor;
        private Font font;

        public RadTreeNode() { Shown.Tag = this; Nodes = new RadTreeNodeCollection(this, null); }
        public RadTreeNode(string text) : this() { Text = text; }
        public RadTreeNode(string text, bool expanded) : this(text) { if (expanded) Expand(); }

        public RadTreeNodeCollection Nodes { get; }
        public RadTreeNode Parent { get; internal set; }
        public string Text { get { return Shown.Text; } set { Shown.Text = value; } }
        public object Tag { get; set; }
        public string ToolTipText { get { return Shown.ToolTipText; } set { Shown.ToolTipText = value; } }
        public Color ForeColor { get { return foreColor; } set { foreColor = value; Shown.ForeColor = value; } }
        public Color BackColor { get { return backColor; } set { backColor = value; Shown.BackColor = value; } }
        public Font Font { get { return font; } set { font = value; Shown.NodeFont = value; } }
        public GradientStyles GradientStyle { get; set; }
        /// <summary>Shown when the node is clicked with the right button.</summary>
        public RadContextMenu ContextMenu { get; set; }
        /// <summary>A copy of the node and its children, in no tree.</summary>
        public RadTreeNode Clone()
        {
            var copy = new RadTreeNode(Text) { Tag = Tag, ToolTipText = ToolTipText, ForeColor = ForeColor, BackColor = BackColor, Font = Font, GradientStyle = GradientStyle, ContextMenu = ContextMenu };
            foreach (var child in Nodes) copy.Nodes.Add(child.Clone());
            return copy;
        }
        public string FullPath { get { return Parent == null ? Text : Parent.FullPath + (TreeView?.PathSeparator ?? "\\") + Text; } }
        internal RadTreeView TreeView { get { return Parent != null ? Parent.TreeView : treeView; } set { treeView = value; } }
        public RadTreeViewElement TreeViewElement { get { return TreeView?.TreeViewElement; } }
        public RadTreeNode NextVisibleNode { get { return (RadTreeNode)Shown.NextVisibleNode?.Tag; } }
        public RadTreeNode PrevVisibleNode { get { return (RadTreeNode)Shown.PrevVisibleNode?.Tag; } }

        public bool Expanded
        {
            get { return Shown.IsExpanded; }
            set { if (value) Expand(); else Collapse(); }
        }
        public void Expand() { Shown.Expand(); }
        public void Collapse() { Shown.Collapse(); }
        public void EnsureVisible() { Shown.EnsureVisible(); }
        public bool Selected
        {
            get { return TreeView != null && TreeView.SelectedNode == this; }
            // Setting false leaves the selection as it is in this stub, unlike Telerik, where it
            // deselects the node.
            set { if (value && TreeView != null) TreeView.SelectedNode = this; }
        }
        public override string ToString() { return Text; }
    }

    public class RadTreeNodeCollection : Collection<RadTreeNode>
    {
        private readonly RadTreeNode owner;
        private readonly RadTreeView treeView;
        internal RadTreeNodeCollection(RadTreeNode owner, RadTreeView treeView) { this.owner = owner; this.treeView = treeView; }
        private TreeNodeCollection Target { get { return owner != null ? owner.Shown.Nodes : treeView.Shown.Nodes; } }
        public RadTreeNode Add(string text) { var node = new RadTreeNode(text); Add(node); return node; }
        protected override void InsertItem(int index, RadTreeNode item)
        {
            item.Parent = owner;
            if (owner == null) item.TreeView = treeView;
            base.InsertItem(index, item);
            Target.Insert(index, item.Shown);
            (treeView ?? owner?.TreeView)?.Format(item);
        }
        protected override void SetItem(int index, RadTreeNode item) { RemoveItem(index); InsertItem(index, item); }
        protected override void RemoveItem(int index)
        {
            var item = this[index];
            base.RemoveItem(index);
            item.Shown.Remove();
            item.Parent = null;
            item.TreeView = null;
        }
        protected override void ClearItems()
        {
            foreach (var item in this) { item.Parent = null; item.TreeView = null; }
            base.ClearItems();
            Target.Clear();
        }
    }

    public class RadTreeViewEventArgs : EventArgs
    {
        public RadTreeViewEventArgs(RadTreeNode node) { Node = node; }
        public RadTreeNode Node { get; }
    }
    public delegate void RadTreeViewEventHandler(object sender, RadTreeViewEventArgs e);

    public class RadTreeViewMouseEventArgs : RadTreeViewEventArgs
    {
        public RadTreeViewMouseEventArgs(RadTreeNode node, MouseEventArgs original) : base(node) { OriginalEventArgs = original; }
        public MouseEventArgs OriginalEventArgs { get; }
    }
    public delegate void RadTreeViewMouseEventHandler(object sender, RadTreeViewMouseEventArgs e);

    public class TreeNodeContentElement : LightVisualElement { }

    public class TreeNodeElement : LightVisualElement
    {
        public TreeNodeElement(RadTreeNode data) { Data = data; }
        public RadTreeNode Data { get; }
        public TreeNodeContentElement ContentElement { get; } = new TreeNodeContentElement();
        public Rectangle BoundingRectangle { get { return Data.Shown.Bounds; } }
    }

    public class TreeNodeFormattingEventArgs : EventArgs
    {
        public TreeNodeFormattingEventArgs(TreeNodeElement nodeElement) { NodeElement = nodeElement; }
        public TreeNodeElement NodeElement { get; }
        public RadTreeNode Node { get { return NodeElement.Data; } }
    }
    public delegate void TreeNodeFormattingEventHandler(object sender, TreeNodeFormattingEventArgs e);

    /// <summary>The node elements of the nodes now in view.</summary>
    public class TreeViewViewElement : LightVisualElement
    {
        private readonly RadTreeView owner;
        internal TreeViewViewElement(RadTreeView owner) { this.owner = owner; }
        public new RadElementCollection Children
        {
            get
            {
                var children = base.Children;
                children.Clear();
                foreach (var node in owner.VisibleNodes()) children.Add(owner.NodeElement(node));
                return children;
            }
        }
    }

    public class RadTreeViewElement : LightVisualElement
    {
        internal RadTreeViewElement(RadTreeView owner) { DragDropService = new TreeViewDragDropService(owner); ViewElement = new TreeViewViewElement(owner); }
        public TreeViewDragDropService DragDropService { get; }
        public TreeViewViewElement ViewElement { get; }
    }

    public class RadTreeView : RadControl
    {
        internal readonly TreeView Shown = new TreeView { HideSelection = false, ShowNodeToolTips = true };
        private readonly Dictionary<RadTreeNode, TreeNodeElement> elements = new Dictionary<RadTreeNode, TreeNodeElement>();

        public RadTreeView()
        {
            Nodes = new RadTreeNodeCollection(null, this);
            TreeViewElement = new RadTreeViewElement(this);
            RootElement.Children.Add(TreeViewElement);
            Shown.AfterSelect += (s, e) =>
            {
                var node = (RadTreeNode)e.Node?.Tag;
                SelectedNodeChanged?.Invoke(this, new RadTreeViewEventArgs(node));
            };
            Shown.AfterExpand += (s, e) => ExpandedChanged((RadTreeNode)e.Node.Tag);
            Shown.AfterCollapse += (s, e) => ExpandedChanged((RadTreeNode)e.Node.Tag);
            Shown.NodeMouseClick += (s, e) =>
            {
                var node = (RadTreeNode)e.Node.Tag;
                NodeMouseClick?.Invoke(this, new RadTreeViewMouseEventArgs(node, e));
                if (e.Button == MouseButtons.Right && node.ContextMenu != null) node.ContextMenu.Show(Shown, e.Location);
            };
            Host(Shown);
        }

        public RadTreeNodeCollection Nodes { get; }
        public RadTreeViewElement TreeViewElement { get; }
        public event RadTreeViewEventHandler SelectedNodeChanged;
        public event RadTreeViewEventHandler NodeExpandedChanged;
        public event RadTreeViewMouseEventHandler NodeMouseClick;
        public event TreeNodeFormattingEventHandler NodeFormatting;
        public string PathSeparator { get { return Shown.PathSeparator; } set { Shown.PathSeparator = value; } }

        public RadTreeNode SelectedNode
        {
            get { return (RadTreeNode)Shown.SelectedNode?.Tag; }
            set { Shown.SelectedNode = value?.Shown; }
        }

        public RadTreeNode GetNodeAt(Point point) { return (RadTreeNode)Shown.GetNodeAt(point)?.Tag; }
        public RadTreeNode GetNodeAt(int x, int y) { return GetNodeAt(new Point(x, y)); }
        public override void BeginUpdate() { Shown.BeginUpdate(); }
        public override void EndUpdate() { Shown.EndUpdate(); }

        private void ExpandedChanged(RadTreeNode node)
        {
            NodeExpandedChanged?.Invoke(this, new RadTreeViewEventArgs(node));
        }

        internal TreeNodeElement NodeElement(RadTreeNode node)
        {
            // In this stub each node keeps one element for as long as the tree lives. Telerik
            // instead reuses a few elements for whichever nodes are in view, so there an element's
            // Data can change as the tree scrolls.
            if (!elements.TryGetValue(node, out var element)) elements[node] = element = new TreeNodeElement(node);
            return element;
        }

        /// <summary>Raises NodeFormatting for a node just shown, so the handlers set its colours and font.</summary>
        internal void Format(RadTreeNode node)
        {
            // In this stub NodeFormatting is raised only when a node is added to a tree, together
            // with its children. Telerik raises it again whenever a node element is shown or
            // refreshed, for example while scrolling.
            NodeFormatting?.Invoke(this, new TreeNodeFormattingEventArgs(NodeElement(node)));
            foreach (var child in node.Nodes) Format(child);
        }

        internal IEnumerable<RadTreeNode> VisibleNodes()
        {
            for (var node = Shown.TopNode; node != null; node = node.NextVisibleNode)
            {
                if (node.Bounds.Top > Shown.ClientSize.Height) yield break;
                yield return (RadTreeNode)node.Tag;
            }
        }

        internal override RadElement ElementAt(Point point)
        {
            var node = GetNodeAt(point);
            return node == null ? (RadElement)TreeViewElement : NodeElement(node);
        }
    }

    /// <summary>
    /// Drag and drop between the stand-in controls: a left-button drag that starts on an item and is let go
    /// over an element raises PreviewDragOver while it moves and PreviewDragDrop where it ends. The hit target
    /// is the element under the mouse in whichever stand-in control is there.
    /// </summary>
    public abstract class RadDragDropService
    {
        private readonly RadControl owner;
        private RadElement dragged;
        private Point start;
        private bool moving;

        protected RadDragDropService(RadControl owner)
        {
            this.owner = owner;
            owner.MouseDown += (s, e) =>
            {
                if (e.Button != MouseButtons.Left) return;
                dragged = DragItemAt(e.Location);
                start = e.Location;
                moving = false;
            };
            owner.MouseMove += (s, e) =>
            {
                if (dragged == null || e.Button != MouseButtons.Left) return;
                if (!moving && Math.Abs(e.X - start.X) + Math.Abs(e.Y - start.Y) < SystemInformation.DragSize.Width) return;
                moving = true;
                var over = new RadDragOverEventArgs(dragged, TargetAt(Control.MousePosition));
                PreviewDragOver?.Invoke(this, over);
                owner.Cursor = over.CanDrop ? Cursors.Hand : Cursors.No;
            };
            owner.MouseUp += (s, e) =>
            {
                var source = dragged;
                dragged = null;
                if (source == null || !moving) return;
                moving = false;
                owner.Cursor = Cursors.Default;
                var target = TargetAt(Control.MousePosition);
                if (target == null || target == source) return;
                var over = new RadDragOverEventArgs(source, target);
                PreviewDragOver?.Invoke(this, over);
                // Only the handlers act on a drop here, and the stub moves no node itself.
                // Telerik's tree drag-drop service moves the dragged node to the target unless a
                // PreviewDragDrop handler marks the event handled.
                if (over.CanDrop) PreviewDragDrop?.Invoke(this, new RadDropEventArgs(source, target, owner.PointToClient(Control.MousePosition)));
            };
        }

        /// <summary>
        /// Only these two events are raised in this stub. Telerik's service also raises others,
        /// such as PreviewDragStart, whose handlers can stop a drag before it begins.
        /// </summary>
        public event EventHandler<RadDragOverEventArgs> PreviewDragOver;
        public event EventHandler<RadDropEventArgs> PreviewDragDrop;
        protected abstract RadElement DragItemAt(Point location);

        /// <summary>The element under a screen point, in the stand-in control found there.</summary>
        private RadElement TargetAt(Point screen)
        {
            Control top = owner.TopLevelControl ?? owner;
            Control hit = top;
            while (true)
            {
                var child = hit.GetChildAtPoint(hit.PointToClient(screen), GetChildAtPointSkip.Invisible);
                if (child == null) break;
                hit = child;
            }
            while (hit != null && !(hit is RadControl)) hit = hit.Parent;
            return hit is RadControl rad ? rad.ElementAt(rad.PointToClient(screen)) : null;
        }
    }

    public class TreeViewDragDropService : RadDragDropService
    {
        private readonly RadTreeView owner;
        internal TreeViewDragDropService(RadTreeView owner) : base(owner) { this.owner = owner; }
        protected override RadElement DragItemAt(Point location) { return owner.ElementAt(location) as TreeNodeElement; }
    }
}
