// Stands in for Telerik UI for WinForms: RadListView on a WinForms ListView. Each data item gets one visual item
// (made through VisualItemCreating, filled by its SynchronizeProperties and VisualItemFormatting); the row shows
// the visual item's text, or else the texts of its visible child elements, and its colours.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Telerik.WinControls.Enumerations;

namespace Telerik.WinControls.UI
{
    public enum ListViewType { ListView, IconsView, DetailsView }

    public class ListViewDetailColumn
    {
        private int width = 100;
        private string headerText;
        public ListViewDetailColumn() { }
        public ListViewDetailColumn(string name) { Name = name; HeaderText = name; }
        public ListViewDetailColumn(string name, string headerText) { Name = name; HeaderText = headerText; }
        public RadListView Owner { get { return Collection?.ListView; } }
        /// <summary>Makes the column as wide as its header or its widest cell.</summary>
        public void BestFit()
        {
            var list = Owner;
            if (list == null) return;
            int widest = TextRenderer.MeasureText(HeaderText ?? "", list.Font).Width;
            foreach (var item in list.Items) widest = Math.Max(widest, TextRenderer.MeasureText(Convert.ToString(item[Name]), list.Font).Width);
            Width = widest + 10;
        }
        public string Name { get; set; }
        public string HeaderText { get { return headerText; } set { headerText = value; Collection?.OnChanged(); } }
        public string FieldName { get; set; }
        public int Width { get { return width; } set { width = value; Collection?.OnChanged(); } }
        /// <summary>
        /// A change to Visible rebuilds nothing here, so it shows only at the next column rebuild,
        /// and a hidden column still gets a WinForms column of width zero. Telerik's list hides or
        /// shows the column at once.
        /// </summary>
        public bool Visible { get; set; } = true;        public int Index { get { return Collection == null ? -1 : Collection.IndexOf(this); } }
        internal ListViewColumnCollection Collection;
    }

    public class ListViewColumnCollection : Collection<ListViewDetailColumn>
    {
        internal RadListView ListView;
        public ListViewDetailColumn this[string name] { get { return this.FirstOrDefault(c => c.Name == name); } }
        public void AddRange(params ListViewDetailColumn[] columns) { foreach (var c in columns) Add(c); }
        public bool Contains(string name) { return this[name] != null; }
        public bool Remove(string name) { var c = this[name]; return c != null && Remove(c); }
        public int IndexOf(string name) { var c = this[name]; return c == null ? -1 : IndexOf(c); }
        internal void OnChanged() { ListView?.RebuildColumns(); }
        protected override void InsertItem(int index, ListViewDetailColumn item) { item.Collection = this; base.InsertItem(index, item); OnChanged(); }
        protected override void SetItem(int index, ListViewDetailColumn item) { item.Collection = this; base.SetItem(index, item); OnChanged(); }
        protected override void RemoveItem(int index) { this[index].Collection = null; base.RemoveItem(index); OnChanged(); }
        protected override void ClearItems() { foreach (var c in this) c.Collection = null; base.ClearItems(); OnChanged(); }
    }

    public class ListViewDataItemGroup : ListViewDataItem
    {
        public ListViewDataItemGroup() { }
        public ListViewDataItemGroup(string text) { Text = text; }
        public Telerik.WinControls.Data.Group<ListViewDataItem> DataGroup { get; set; }
    }

    public class ListViewDataItem
    {
        private string text;
        private object value;
        private bool selected;
        private ToggleState checkState;
        public ListViewDataItem() { SubItems = new CellList(this); }
        public ListViewDataItem(string text) : this() { this.text = text; }
        public ListViewDataItem(object value) : this() { this.value = value; }

        public RadListView ListView { get; internal set; }
        public object DataBoundItem { get; internal set; }
        public object Tag { get; set; }
        public Color ForeColor { get; set; }
        public Color BackColor { get; set; }
        /// <summary>
        /// BackColor2 and GradientStyle are stored only in this stub, and a row is filled with its
        /// single BackColor; Telerik can paint an item with a gradient built from these values.
        /// </summary>
        public Color BackColor2 { get; set; }
        public Size Size { get; set; }
        public Size ActualSize { get { return ListView == null ? Size.Empty : ListView.ItemBounds(this).Size; } }
        /// <summary>The cell values, one a column; a change shows at once. Read by index, a cell gives its text and its bounds.</summary>
        public CellList SubItems { get; }
        public GradientStyles GradientStyle { get; set; }

        public sealed class CellList : Collection<object>
        {
            private readonly ListViewDataItem owner;
            internal CellList(ListViewDataItem owner) { this.owner = owner; }
            /// <summary>The cell of a column; set, the column's value.</summary>
            public new object this[int index] { get { return new Cell(owner, index); } set { base[index] = value; } }
            internal object ValueAt(int index) { return base[index]; }
            protected override void InsertItem(int index, object item) { base.InsertItem(index, item); owner.Refresh(); }
            protected override void SetItem(int index, object item) { base.SetItem(index, item); owner.Refresh(); }
            protected override void RemoveItem(int index) { base.RemoveItem(index); owner.Refresh(); }
            protected override void ClearItems() { base.ClearItems(); owner.Refresh(); }
        }

        /// <summary>
        /// One cell: its text, and its bounds in the list's client area. VB reaches its text through IConvertible where
        /// the code joins a cell with a string.
        /// </summary>
        public sealed class Cell : IConvertible
        {
            private readonly ListViewDataItem owner;
            private readonly int column;
            internal Cell(ListViewDataItem owner, int column) { this.owner = owner; this.column = column; }
            public string Text { get { return Convert.ToString(owner[column]); } set { owner[column] = value; } }
            public Rectangle Bounds { get { return owner.ListView == null ? Rectangle.Empty : owner.ListView.CellBounds(owner, column); } }
            public override string ToString() { return Text; }
            TypeCode IConvertible.GetTypeCode() { return TypeCode.String; }
            string IConvertible.ToString(IFormatProvider provider) { return Text; }
            bool IConvertible.ToBoolean(IFormatProvider provider) { return Convert.ToBoolean(Text, provider); }
            char IConvertible.ToChar(IFormatProvider provider) { return Convert.ToChar(Text, provider); }
            sbyte IConvertible.ToSByte(IFormatProvider provider) { return Convert.ToSByte(Text, provider); }
            byte IConvertible.ToByte(IFormatProvider provider) { return Convert.ToByte(Text, provider); }
            short IConvertible.ToInt16(IFormatProvider provider) { return Convert.ToInt16(Text, provider); }
            ushort IConvertible.ToUInt16(IFormatProvider provider) { return Convert.ToUInt16(Text, provider); }
            int IConvertible.ToInt32(IFormatProvider provider) { return Convert.ToInt32(Text, provider); }
            uint IConvertible.ToUInt32(IFormatProvider provider) { return Convert.ToUInt32(Text, provider); }
            long IConvertible.ToInt64(IFormatProvider provider) { return Convert.ToInt64(Text, provider); }
            ulong IConvertible.ToUInt64(IFormatProvider provider) { return Convert.ToUInt64(Text, provider); }
            float IConvertible.ToSingle(IFormatProvider provider) { return Convert.ToSingle(Text, provider); }
            double IConvertible.ToDouble(IFormatProvider provider) { return Convert.ToDouble(Text, provider); }
            decimal IConvertible.ToDecimal(IFormatProvider provider) { return Convert.ToDecimal(Text, provider); }
            DateTime IConvertible.ToDateTime(IFormatProvider provider) { return Convert.ToDateTime(Text, provider); }
            object IConvertible.ToType(Type conversionType, IFormatProvider provider) { return Convert.ChangeType(Text, conversionType, provider); }
        }
        public int Index { get { return ListView == null ? -1 : ListView.Items.IndexOf(this); } }

        public string Text
        {
            get
            {
                if (text != null) return text;
                if (DataBoundItem != null) return Convert.ToString(DataBoundItem);
                return Convert.ToString(value);
            }
            set { text = value; Refresh(); }
        }

        /// <summary>The value; for a bound item the row itself.</summary>
        public object Value
        {
            get { return value ?? DataBoundItem; }
            set { this.value = value; Refresh(); }
        }

        public bool Selected
        {
            get { return selected; }
            set { if (ListView != null) ListView.SetSelected(this, value); else selected = value; }
        }
        internal void SetSelectedState(bool value) { selected = value; }

        public ToggleState CheckState
        {
            get { return checkState; }
            set { if (checkState == value) return; checkState = value; ListView?.OnItemChecked(this); }
        }

        /// <summary>
        /// The cell value of a column (by index, name or column): the value set for it, else for a bound item the
        /// column's field of the row.
        /// </summary>
        public object this[int columnIndex]
        {
            get
            {
                if (columnIndex < SubItems.Count && SubItems.ValueAt(columnIndex) != null) return SubItems.ValueAt(columnIndex);
                var column = ListView != null && columnIndex >= 0 && columnIndex < ListView.Columns.Count ? ListView.Columns[columnIndex] : null;
                return DataBoundItem != null && column != null ? ListView.Member(DataBoundItem, string.IsNullOrEmpty(column.FieldName) ? column.Name : column.FieldName) : null;
            }
            set
            {
                while (SubItems.Count <= columnIndex) SubItems.Add(null);
                SubItems[columnIndex] = value;
            }
        }
        public object this[string columnName]
        {
            get { int i = ListView?.Columns.IndexOf(columnName) ?? -1; return i < 0 ? null : this[i]; }
            set { int i = ListView?.Columns.IndexOf(columnName) ?? -1; if (i >= 0) this[i] = value; }
        }
        public object this[ListViewDetailColumn column] { get { return this[column.Index]; } set { this[column.Index] = value; } }

        public void EnsureVisible() { ListView?.EnsureVisible(this); }
        internal void Refresh() { ListView?.RefreshItem(this); }
        public override string ToString() { return Text; }
    }

    public class ListViewDataItemCollection : Collection<ListViewDataItem>
    {
        internal RadListView ListView;
        public ListViewDataItem Add(string text) { var i = new ListViewDataItem(text); base.Add(i); return i; }
        public new void Add(ListViewDataItem item) { base.Add(item); }
        public ListViewDataItem Add(object value) { var i = value as ListViewDataItem ?? new ListViewDataItem(value); base.Add(i); return i; }
        public ListViewDataItem[] ToArray() { return this.ToList().ToArray(); }
        protected override void InsertItem(int index, ListViewDataItem item) { item.ListView = ListView; base.InsertItem(index, item); ListView?.OnItemInserted(index, item); }
        protected override void SetItem(int index, ListViewDataItem item) { RemoveItem(index); InsertItem(index, item); }
        protected override void RemoveItem(int index) { var item = this[index]; base.RemoveItem(index); ListView?.OnItemRemoved(index, item); item.ListView = null; }
        protected override void ClearItems() { foreach (var i in this) i.ListView = null; base.ClearItems(); ListView?.OnItemsCleared(); }
    }


    /// <summary>The selected items, in the order they stand in the list.</summary>
    public class ListViewSelectedItemCollection : IEnumerable<ListViewDataItem>
    {
        private readonly RadListView owner;
        internal ListViewSelectedItemCollection(RadListView owner) { this.owner = owner; }
        private List<ListViewDataItem> Items { get { return owner.Items.Where(i => i.Selected).ToList(); } }
        public int Count { get { return Items.Count; } }
        public ListViewDataItem this[int index] { get { return Items[index]; } }
        public void Clear() { owner.ClearSelection(); }
        public IEnumerator<ListViewDataItem> GetEnumerator() { return Items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class BaseListViewVisualItem : LightVisualElement
    {
        public ListViewDataItem Data { get; private set; }
        public bool Selected { get { return Data != null && Data.Selected; } }
        public bool ContainsMouse { get { return IsMouseOver; } }
        public int NumberOfColors { get; set; }
        public float BorderLeftWidth { get; set; }
        public float BorderRightWidth { get; set; }
        public float BorderTopWidth { get; set; }
        protected virtual Type ThemeEffectiveType { get { return GetType(); } }
        internal void Attach(ListViewDataItem data)
        {
            Data = data;
            EnsureChildren();
            SynchronizeProperties();
        }
        protected virtual void SynchronizeProperties() { Text = Data?.Text ?? ""; }
    }

    public class SimpleListViewVisualItem : BaseListViewVisualItem { }
    public class SimpleListViewGroupVisualItem : SimpleListViewVisualItem
    {
        /// <summary>The line drawn beside the group's text; these plain items draw none.</summary>
        public bool ShowHorizontalLine { get; set; } = true;
    }

    public class DetailListViewVisualItem : BaseListViewVisualItem { }

    public class DetailListViewCellElement : LightVisualElement
    {
        public ListViewDetailColumn Data { get; internal set; }
    }

    public class DetailListViewDataCellElement : DetailListViewCellElement
    {
        public ListViewDataItem Row { get; internal set; }
    }

    public class DetailListViewElement : LightVisualElement
    {
        public LightVisualElement DragHint { get; } = new LightVisualElement();
    }

    public class ListViewVisualItemEventArgs : EventArgs
    {
        public ListViewVisualItemEventArgs(BaseListViewVisualItem visualItem) { VisualItem = visualItem; }
        public BaseListViewVisualItem VisualItem { get; }
    }
    public delegate void ListViewVisualItemEventHandler(object sender, ListViewVisualItemEventArgs e);

    public class ListViewVisualItemCreatingEventArgs : EventArgs
    {
        public ListViewVisualItemCreatingEventArgs(BaseListViewVisualItem visualItem, ListViewDataItem item) { VisualItem = visualItem; DataItem = item; }
        public BaseListViewVisualItem VisualItem { get; set; }
        public ListViewDataItem DataItem { get; }
    }
    public delegate void ListViewVisualItemCreatingEventHandler(object sender, ListViewVisualItemCreatingEventArgs e);

    public class ListViewItemEventArgs : EventArgs
    {
        public ListViewItemEventArgs(ListViewDataItem item) { Item = item; }
        public ListViewDataItem Item { get; }
    }
    public delegate void ListViewItemEventHandler(object sender, ListViewItemEventArgs e);

    public class ListViewElement : LightVisualElement
    {
        private readonly RadListView owner;
        internal ListViewElement(RadListView owner) { this.owner = owner; DragDropService = new ListViewDragDropService(owner); }
        public ListViewDragDropService DragDropService { get; }
        public DetailListViewElement ViewElement { get; } = new DetailListViewElement();
        public void SynchronizeVisualItems() { owner.RefreshAll(); }    }

    public class RadListView : RadControl
    {
        private readonly ListView view = new HostedList { View = View.Details, FullRowSelect = true, HideSelection = false, HeaderStyle = ColumnHeaderStyle.None };

        /// <summary>
        /// Mono's list moves its selection on Up, Down and Space before the key reaches anyone (in PreProcessMessage);
        /// under a form that previews keys, the list leaves them to the form.
        /// </summary>
        private sealed class HostedList : ListView
        {
            public override bool PreProcessMessage(ref Message msg)
            {
                var key = (Keys)msg.WParam.ToInt32();
                if (msg.Msg == 0x100 && (key == Keys.Up || key == Keys.Down || key == Keys.Space) && FindForm()?.KeyPreview == true) return false;
                return base.PreProcessMessage(ref msg);
            }
        }
        private readonly Dictionary<ListViewDataItem, BaseListViewVisualItem> visuals = new Dictionary<ListViewDataItem, BaseListViewVisualItem>();
        private ListViewType viewType = ListViewType.ListView;
        private object dataSource;
        private bool syncing;
        private BaseListViewVisualItem hovered;
        private Tuple<ListViewDataItem, ListViewDetailColumn> tipAt;

        public RadListView()
        {
            Items = new ListViewDataItemCollection { ListView = this };
            Columns = new ListViewColumnCollection { ListView = this };
            ListViewElement = new ListViewElement(this);
            RootElement.Children.Add(ListViewElement);
            view.SelectedIndexChanged += (s, e) => OnShownSelectionChanged();
            view.ItemChecked += (s, e) =>
            {
                if (syncing) return;
                Items[e.Item.Index].CheckState = e.Item.Checked ? ToggleState.On : ToggleState.Off;
            };
            view.MouseMove += (s, e) =>
            {
                Hover(VisualAt(e.Location));
                var cell = ElementAt(e.Location) as DetailListViewDataCellElement;
                var at = cell == null ? null : Tuple.Create(cell.Row, cell.Data);
                if (!Equals(at, tipAt)) { tipAt = at; ShowTip(e.Location); }
            };
            view.MouseLeave += (s, e) => Hover(null);
            view.Resize += (s, e) => RebuildColumns();
            Host(view);
            RebuildColumns();
        }

        public ListViewDataItemCollection Items { get; }
        public ListViewColumnCollection Columns { get; }
        public ListViewElement ListViewElement { get; }
        public ListViewSelectedItemCollection SelectedItems { get { return new ListViewSelectedItemCollection(this); } }
        /// <summary>
        /// EnableGrouping and ShowGroups are stored only: this stub shows every item in one flat
        /// list. Telerik's RadListView groups its items by its group descriptors when grouping is
        /// enabled.
        /// </summary>
        public bool EnableGrouping { get; set; }
        public bool ShowGroups { get; set; }
        /// <summary>
        /// ItemSize and ItemSpacing are stored only, and rows keep the WinForms list's own height
        /// and spacing; Telerik lays each item out at this size with this gap between items.
        /// </summary>
        public Size ItemSize { get; set; }
        public int ItemSpacing { get; set; }
        public bool MultiSelect { get { return view.MultiSelect; } set { view.MultiSelect = value; } }
        public bool ShowCheckBoxes { get { return view.CheckBoxes; } set { view.CheckBoxes = value; } }
        /// <summary>
        /// A plain list in this stub, so descriptors added to it order nothing; Telerik's
        /// RadListView sorts its items by its sort descriptors when sorting is enabled.
        /// </summary>
        public IList SortDescriptors { get; } = new ArrayList();
        public ListViewDetailColumn CurrentColumn { get; set; }
        internal Rectangle ItemBounds(ListViewDataItem item) { int i = Items.IndexOf(item); return i < 0 ? Rectangle.Empty : view.Items[i].Bounds; }
        /// <summary>A cell's bounds in the list's client area: its row's band under its column.</summary>
        internal Rectangle CellBounds(ListViewDataItem item, int column)
        {
            int i = Items.IndexOf(item);
            if (i < 0 || column < 0 || column >= view.Columns.Count) return Rectangle.Empty;
            var row = view.Items[i].Bounds;
            int left = row.Left;
            for (int c = 0; c < column; c++) left += view.Columns[c].Width;
            return new Rectangle(left, row.Top, view.Columns[column].Width, row.Height);
        }
        /// <summary>
        /// Read only when the columns are rebuilt, so a change shows after the next column change,
        /// resize or view switch. Telerik shows or hides the header row as soon as this is set.
        /// </summary>
        public bool ShowColumnHeaders { get; set; } = true;

        public event EventHandler SelectedItemChanged;
        public event EventHandler SelectedIndexChanged;
        public event ListViewItemEventHandler ItemCheckedChanged;
        public event ListViewVisualItemEventHandler VisualItemFormatting;
        public event ListViewVisualItemCreatingEventHandler VisualItemCreating;

        /// <summary>
        /// Any type other than DetailsView is shown here as the same one-column list, so IconsView
        /// looks like ListView; Telerik lays out items as icons in that view.
        /// </summary>
        public ListViewType ViewType
        {
            get { return viewType; }
            set { viewType = value; visuals.Clear(); RebuildColumns(); RefreshAll(); }
        }

        public object DataSource
        {
            get { return dataSource; }
            set
            {
                if (dataSource is IBindingList old) old.ListChanged -= SourceChanged;
                dataSource = value;
                if (value is IBindingList bound) bound.ListChanged += SourceChanged;
                LoadSource();
            }
        }

        /// <summary>Makes one item per row of the source.</summary>
        private void LoadSource()
        {
            Items.Clear();
            var rows = dataSource is IListSource source ? source.GetList() : dataSource as IEnumerable;
            if (rows == null) return;
            BeginUpdate();
            foreach (var row in rows) Items.Add(new ListViewDataItem { DataBoundItem = row });
            EndUpdate();
        }

        /// <summary>A bound list that changes is shown again: a changed row in place, else the whole list.</summary>
        private void SourceChanged(object sender, ListChangedEventArgs e)
        {
            if (e.ListChangedType == ListChangedType.ItemChanged && e.NewIndex >= 0 && e.NewIndex < Items.Count) RefreshItem(Items[e.NewIndex]);
            else if (e.ListChangedType != ListChangedType.ItemChanged) LoadSource();
        }

        internal object Member(object row, string name)
        {
            if (row == null || string.IsNullOrEmpty(name)) return null;
            var property = TypeDescriptor.GetProperties(row).Find(name, true);
            return property?.GetValue(row);
        }

        public ListViewDataItem SelectedItem
        {
            get { return view.SelectedIndices.Count == 0 ? null : Items[view.SelectedIndices[0]]; }
            set
            {
                if (value != null && !Items.Contains(value)) return;
                Select(value == null ? new ListViewDataItem[0] : new[] { value });
            }
        }

        public int SelectedIndex
        {
            get { return view.SelectedIndices.Count == 0 ? -1 : view.SelectedIndices[0]; }
            set { SelectedItem = value >= 0 && value < Items.Count ? Items[value] : null; }
        }

        public void Select(ListViewDataItem[] items)
        {
            syncing = true;
            foreach (ListViewItem row in view.Items) row.Selected = false;
            foreach (var item in items) { int i = Items.IndexOf(item); if (i >= 0) view.Items[i].Selected = true; }
            if (items.Length > 0 && Items.IndexOf(items[0]) >= 0) view.FocusedItem = view.Items[Items.IndexOf(items[0])];
            syncing = false;
            OnShownSelectionChanged();
        }

        internal void SetSelected(ListViewDataItem item, bool value)
        {
            int i = Items.IndexOf(item);
            if (i < 0) { item.SetSelectedState(value); return; }
            if (!MultiSelect && value) { Select(new[] { item }); return; }
            syncing = true;
            view.Items[i].Selected = value;
            syncing = false;
            OnShownSelectionChanged();
        }

        internal void ClearSelection() { Select(new ListViewDataItem[0]); }

        private void OnShownSelectionChanged()
        {
            if (syncing) return;
            var changed = new List<ListViewDataItem>();
            for (int i = 0; i < Items.Count; i++)
            {
                bool selected = view.Items[i].Selected;
                if (Items[i].Selected != selected) { Items[i].SetSelectedState(selected); changed.Add(Items[i]); }
            }
            if (changed.Count == 0) return;
            foreach (var item in changed) RefreshItem(item);
            SelectedItemChanged?.Invoke(this, EventArgs.Empty);
            SelectedIndexChanged?.Invoke(this, EventArgs.Empty);
        }

        internal void OnItemChecked(ListViewDataItem item)
        {
            int i = Items.IndexOf(item);
            if (i >= 0 && !syncing) { syncing = true; view.Items[i].Checked = item.CheckState == ToggleState.On; syncing = false; }
            ItemCheckedChanged?.Invoke(this, new ListViewItemEventArgs(item));
        }

        internal void EnsureVisible(ListViewDataItem item)
        {
            int i = Items.IndexOf(item);
            if (i >= 0) view.EnsureVisible(i);
        }

        public override void BeginUpdate() { view.BeginUpdate(); }
        public override void EndUpdate() { view.EndUpdate(); }

        internal void OnItemInserted(int index, ListViewDataItem item)
        {
            view.Items.Insert(index, new ListViewItem());
            RefreshItem(item);
        }

        internal void OnItemRemoved(int index, ListViewDataItem item)
        {
            bool wasSelected = item.Selected;
            visuals.Remove(item);
            view.Items.RemoveAt(index);
            if (wasSelected) { item.SetSelectedState(false); SelectedItemChanged?.Invoke(this, EventArgs.Empty); SelectedIndexChanged?.Invoke(this, EventArgs.Empty); }
        }

        internal void OnItemsCleared()
        {
            bool hadSelection = view.SelectedIndices.Count > 0;
            visuals.Clear();
            view.Items.Clear();
            if (hadSelection) { SelectedItemChanged?.Invoke(this, EventArgs.Empty); SelectedIndexChanged?.Invoke(this, EventArgs.Empty); }
        }

        internal void RefreshAll() { foreach (var item in Items) RefreshItem(item); }

        /// <summary>Makes the item's visual item if it has none, binds and formats it, and shows the result in its row.</summary>
        internal void RefreshItem(ListViewDataItem item)
        {
            int index = Items.IndexOf(item);
            if (index < 0 || index >= view.Items.Count) return;
            var visual = Visual(item);
            visual.Attach(item);
            VisualItemFormatting?.Invoke(this, new ListViewVisualItemEventArgs(visual));

            var row = view.Items[index];
            string text = visual.Text;
            if (string.IsNullOrEmpty(text)) text = string.Join("  ", ShownTexts(visual));
            var cells = new List<string> { viewType == ListViewType.DetailsView && Columns.Count > 0 ? Convert.ToString(item[0]) : text };
            if (viewType == ListViewType.DetailsView) for (int c = 1; c < Columns.Count; c++) cells.Add(Convert.ToString(item[c]));
            row.SubItems.Clear();
            row.Text = cells[0];
            for (int c = 1; c < cells.Count; c++) row.SubItems.Add(cells[c]);
            row.BackColor = !item.BackColor.IsEmpty ? item.BackColor : !visual.BackColor.IsEmpty && !item.Selected ? visual.BackColor : view.BackColor;
            row.ForeColor = !item.ForeColor.IsEmpty ? item.ForeColor : !visual.ForeColor.IsEmpty ? visual.ForeColor : view.ForeColor;
            syncing = true;
            row.Checked = item.CheckState == ToggleState.On;
            row.Selected = item.Selected;
            syncing = false;
        }


        private static IEnumerable<string> ShownTexts(RadElement element)
        {
            foreach (var child in element.Children)
            {
                if (child.Visibility != ElementVisibility.Visible) continue;
                if (child is RadItem item && !string.IsNullOrEmpty(item.Text)) yield return item.Text;
                foreach (var text in ShownTexts(child)) yield return text;
            }
        }

        private BaseListViewVisualItem Visual(ListViewDataItem item)
        {
            if (visuals.TryGetValue(item, out var visual)) return visual;
            BaseListViewVisualItem made;
            if (viewType == ListViewType.DetailsView) made = new DetailListViewVisualItem();
            else if (item is ListViewDataItemGroup) made = new SimpleListViewGroupVisualItem();
            else made = new SimpleListViewVisualItem();
            var creating = new ListViewVisualItemCreatingEventArgs(made, item);
            VisualItemCreating?.Invoke(this, creating);
            visual = creating.VisualItem ?? made;
            visuals[item] = visual;
            return visual;
        }

        /// <summary>Shows the visible columns in details view, else one column as wide as the list.</summary>
        internal void RebuildColumns()
        {
            view.BeginUpdate();
            view.Columns.Clear();
            if (viewType == ListViewType.DetailsView && Columns.Count > 0)
            {
                view.HeaderStyle = ShowColumnHeaders ? ColumnHeaderStyle.Clickable : ColumnHeaderStyle.None;
                foreach (var c in Columns) view.Columns.Add(c.Name, c.HeaderText, c.Visible ? c.Width : 0);
            }
            else
            {
                view.HeaderStyle = ColumnHeaderStyle.None;
                view.Columns.Add("", Math.Max(50, view.ClientSize.Width - 4));
            }
            view.EndUpdate();
            if (Items.Count > 0 && view.Items.Count == Items.Count) RefreshAll();
        }

        private ListViewDataItem DataAt(Point location)
        {
            var hit = HitTest(location);
            return hit.Item == null ? null : Items[hit.Item.Index];
        }

        /// <summary>The list's hit test; a point outside it (a drag that leaves the list) hits nothing, where Mono's throws.</summary>
        private ListViewHitTestInfo HitTest(Point point) =>
            view.ClientRectangle.Contains(point) ? view.HitTest(point) : new ListViewHitTestInfo(null, null, ListViewHitTestLocations.None);

        private BaseListViewVisualItem VisualAt(Point location)
        {
            var item = DataAt(location);
            return item == null ? null : Visual(item);
        }

        private void Hover(BaseListViewVisualItem visual)
        {
            if (visual == hovered) return;
            var old = hovered;
            hovered = visual;
            if (old != null) { old.RaiseMouseLeave(); if (old.Data != null) RefreshItem(old.Data); }
            if (visual != null) { visual.RaiseMouseEnter(); if (visual.Data != null) RefreshItem(visual.Data); }
        }

        internal override RadElement ElementAt(Point point)
        {
            var hit = HitTest(point);
            if (hit.Item == null) return ListViewElement.ViewElement;
            var item = Items[hit.Item.Index];
            if (viewType == ListViewType.DetailsView)
            {
                int left = hit.Item.Bounds.Left;
                for (int c = 0; c < view.Columns.Count && c < Columns.Count; c++)
                {
                    left += view.Columns[c].Width;
                    if (point.X < left) return new DetailListViewDataCellElement { Row = item, Data = Columns[c], Text = Convert.ToString(item[c]) };
                }
            }
            return Visual(item);
        }
    }

    public class RadDragOverEventArgs : CancelEventArgs
    {
        public RadDragOverEventArgs(object dragInstance, object hitTarget) { DragInstance = dragInstance; HitTarget = hitTarget; }
        public object DragInstance { get; }
        public object HitTarget { get; }
        public bool CanDrop { get; set; }
    }

    public class RadDropEventArgs : CancelEventArgs
    {
        public RadDropEventArgs(object dragInstance, object hitTarget, Point dropLocation) { DragInstance = dragInstance; HitTarget = hitTarget; DropLocation = dropLocation; }
        public object DragInstance { get; }
        public object HitTarget { get; }
        public Point DropLocation { get; }
        public bool Handled { get; set; }
    }

    /// <summary>Drags the selected items of a list; DraggedItems holds them when more than one is dragged.</summary>
    public class ListViewDragDropService : RadDragDropService
    {
        private readonly RadListView owner;
        internal ListViewDragDropService(RadListView owner) : base(owner) { this.owner = owner; }
        public ListViewDataItem DraggedItem { get; private set; }
        public IList<ListViewDataItem> DraggedItems { get; private set; }
        protected override RadElement DragItemAt(Point location)
        {
            var visual = owner.ElementAt(location);
            var item = visual is BaseListViewVisualItem v ? v.Data : (visual as DetailListViewDataCellElement)?.Row;
            if (item == null) { DraggedItem = null; DraggedItems = null; return null; }
            var selected = owner.SelectedItems.ToList();
            DraggedItem = item;
            DraggedItems = selected.Count > 1 && selected.Contains(item) ? selected : null;
            return visual;
        }
    }
}
