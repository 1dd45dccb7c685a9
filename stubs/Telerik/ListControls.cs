// Stands in for Telerik UI for WinForms: RadListDataItem and the list controls (RadDropDownList on a ComboBox,
// RadListControl on a ListBox, RadCheckedDropDownList on a CheckedListBox in a drop-down).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Telerik.WinControls.UI.Data;

namespace Telerik.WinControls.UI.Data
{
    public class PositionChangedEventArgs : EventArgs
    {
        public PositionChangedEventArgs(int position) { Position = position; }
        public int Position { get; }
    }
    public delegate void PositionChangedEventHandler(object sender, PositionChangedEventArgs e);
}

namespace Telerik.WinControls.UI
{
    public class RadListDataItem
    {
        private string text = "";
        public RadListDataItem() { }
        public RadListDataItem(string text) { this.text = text ?? ""; Value = text; }
        public RadListDataItem(string text, object value) { this.text = text ?? ""; Value = value; }
        public virtual string Text { get { return text; } set { text = value ?? ""; Owner?.Refresh(this); } }
        public object Value { get; set; }
        public object Tag { get; set; }
        private bool selected;
        /// <summary>Setting it selects the item in its list.</summary>
        public bool Selected
        {
            get { return selected; }
            set { selected = value; Owner?.Control?.SetSelected(this, value); }
        }
        internal void SetSelectedState(bool value) { selected = value; }
        public int Index { get { return Owner == null ? -1 : Owner.IndexOf(this); } }
        internal RadListDataItemCollection Owner;
        public override string ToString() { return Text; }
    }

    /// <summary>The items of a list control, kept in step with the items of the WinForms control that shows them.</summary>
    public class RadListDataItemCollection : Collection<RadListDataItem>
    {
        internal IList Target;
        internal RadListItemsControl Control;
        internal Action<RadListDataItem> Added;
        public RadListDataItem Add(string text) { var item = new RadListDataItem(text); Add(item); return item; }
        public void AddRange(IEnumerable<RadListDataItem> items) { foreach (var item in items) Add(item); }
        public void AddRange(params string[] texts) { foreach (var text in texts) Add(text); }
        /// <summary>Adds one item per value, its text the value's text.</summary>
        public void AddRange(IEnumerable values) { foreach (var value in values) Add(value as RadListDataItem ?? new RadListDataItem(Convert.ToString(value), value)); }
        public bool Contains(string text) { return IndexOf(text) >= 0; }
        public int IndexOf(string text) { return this.ToList().FindIndex(x => x.Text == text); }
        internal void Refresh(RadListDataItem item) { int i = IndexOf(item); if (Target != null && i >= 0) Target[i] = item; }
        protected override void InsertItem(int index, RadListDataItem item)
        {
            item.Owner = this;
            var selected = (Control as RadDropDownList)?.SelectedItem;
            base.InsertItem(index, item);
            Target?.Insert(index, item);
            // A drop-down keeps its selected item; Mono's ComboBox keeps the selected index on an insert.
            if (selected != null && Control.SelectedItem != selected) Control.SelectedItem = selected;
            Added?.Invoke(item);
        }
        protected override void SetItem(int index, RadListDataItem item)
        {
            item.Owner = this;
            base.SetItem(index, item);
            if (Target != null) Target[index] = item;
            Added?.Invoke(item);
        }
        protected override void RemoveItem(int index)
        {
            var selected = (Control as RadDropDownList)?.SelectedItem;
            this[index].Owner = null;
            base.RemoveItem(index);
            Target?.RemoveAt(index);
            // On a removal before it, Mono's ComboBox keeps the item but shows the text of the one before.
            if (selected != null && Control.SelectedItem == selected) Control.Text = selected.Text;
        }
        protected override void ClearItems()
        {
            foreach (var item in this) item.Owner = null;
            base.ClearItems();
            Target?.Clear();
        }
    }

    public class RadArrowButtonElement : RadButtonElement
    {
        public Primitives.BorderPrimitive Border { get { return BorderElement; } }
    }
    public class RadDropDownListArrowButtonElement : RadArrowButtonElement { }

    /// <summary>The element of a drop-down list; it reaches the items of the control that carries it.</summary>
    public class RadDropDownListElement : LightVisualElement
    {
        internal RadListItemsControl Owner;
        public RadDropDownListArrowButtonElement ArrowButton { get; } = new RadDropDownListArrowButtonElement();
        public RadTextBoxElement EditorElement { get; } = new RadTextBoxElement();
        public RadListElement ListElement { get; } = new RadListElement();
        public RadDropDownListPopup Popup { get; } = new RadDropDownListPopup();
        /// <summary>Unset, the font of the drop-down it belongs to.</summary>
        public override Font Font { get { return base.Font ?? Owner?.Font; } set { base.Font = value; } }
        public RadListDataItemCollection Items { get { return Owner?.Items; } }
        public int SelectedIndex { get { return Owner?.SelectedIndex ?? -1; } set { if (Owner != null) Owner.SelectedIndex = value; } }
        public RadListDataItem SelectedItem { get { return Owner?.SelectedItem; } set { if (Owner != null) Owner.SelectedItem = value; } }
        public RadDropDownStyle DropDownStyle
        {
            get { return (Owner as RadDropDownList)?.DropDownStyle ?? RadDropDownStyle.DropDown; }
            set { if (Owner is RadDropDownList list) list.DropDownStyle = value; }
        }
    }

    /// <summary>The size of the open list of a drop-down.</summary>
    public class RadDropDownListPopup
    {
        internal Action<int> HeightChanged;
        private int height;
        public int Height { get { return height; } set { height = value; HeightChanged?.Invoke(value); } }
    }

    public class RadListElement : LightVisualElement { }

    /// <summary>Base of the controls whose items are RadListDataItems.</summary>
    public abstract class RadListItemsControl : RadControl
    {
        private bool raising;
        protected RadListItemsControl() { Items = CreateItems(); Items.Control = this; }

        internal virtual void SetSelected(RadListDataItem item, bool value)
        {
            if (value) SelectedItem = item;
            else if (SelectedItem == item) SelectedIndex = -1;
        }
        protected virtual RadListDataItemCollection CreateItems() { return new RadListDataItemCollection(); }
        public RadListDataItemCollection Items { get; }
        public event PositionChangedEventHandler SelectedIndexChanged;

        protected abstract int ShownIndex { get; set; }
        protected virtual bool ShownSelected(RadListDataItem item) { return item == SelectedItem; }
        public virtual int SelectedIndex { get { return ShownIndex; } set { ShownIndex = value; } }
        public RadListDataItem SelectedItem
        {
            get { int i = ShownIndex; return i >= 0 && i < Items.Count ? Items[i] : null; }
            set { ShownIndex = value == null ? -1 : Items.IndexOf(value); }
        }

        /// <summary>Raised by the shown control when its selection changes.</summary>
        protected void OnShownSelectionChanged()
        {
            if (raising) return;
            raising = true;
            try
            {
                foreach (var item in Items) item.SetSelectedState(ShownSelected(item));
                SelectedIndexChanged?.Invoke(this, new PositionChangedEventArgs(ShownIndex));
            }
            finally { raising = false; }
        }

        public int FindStringExact(string text) { return Items.ToList().FindIndex(x => string.Equals(x.Text, text, StringComparison.OrdinalIgnoreCase)); }
        public int FindStringExact(string text, int startIndex)
        {
            for (int i = Math.Max(0, startIndex); i < Items.Count; i++) if (string.Equals(Items[i].Text, text, StringComparison.OrdinalIgnoreCase)) return i;
            return -1;
        }
        public int FindString(string text) { return Items.ToList().FindIndex(x => x.Text.StartsWith(text ?? "", StringComparison.OrdinalIgnoreCase)); }
        public RadListDataItem FindItemExact(string text, bool caseSensitive)
        {
            return Items.FirstOrDefault(x => string.Equals(x.Text, text, caseSensitive ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase));
        }
    }

    public class RadDropDownList : RadListItemsControl
    {
        private readonly ComboBox combo = new ComboBox { DropDownStyle = ComboBoxStyle.DropDown };
        public RadDropDownList()
        {
            Items.Target = combo.Items;
            combo.SelectedIndexChanged += (s, e) => OnShownSelectionChanged();
            combo.DropDown += (s, e) => PopupOpening?.Invoke(DropDownListElement, new CancelEventArgs());
            DropDownListElement.Owner = this;
            DropDownListElement.Popup.HeightChanged = h => { if (h > 0) combo.DropDownHeight = h; };
            RootElement.Children.Add(DropDownListElement);
            Host(combo);
        }
        public RadDropDownListElement DropDownListElement { get; } = new RadDropDownListElement();
        /// <summary>The real control's size where a layout gives none (a width only leaves this height).</summary>
        protected override Size DefaultSize { get { return new Size(125, 20); } }
        public event CancelEventHandler PopupOpening;
        protected override int ShownIndex { get { return combo.SelectedIndex; } set { combo.SelectedIndex = value; } }
        public RadDropDownStyle DropDownStyle
        {
            get { return combo.DropDownStyle == ComboBoxStyle.DropDownList ? RadDropDownStyle.DropDownList : RadDropDownStyle.DropDown; }
            set { combo.DropDownStyle = value == RadDropDownStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown; }
        }
        /// <summary>
        /// Stored only in this stub, and the list opens the same way whether it is on or off;
        /// Telerik's drop-down animates its popup when this is on.
        /// </summary>
        public bool DropDownAnimationEnabled { get; set; }
        public int ItemHeight { get { return combo.ItemHeight; } set { combo.ItemHeight = value; } }
        /// <summary>The selected item, as a list; a drop-down list selects one item.</summary>
        public IList<RadListDataItem> SelectedItems { get { return Items.Where(i => i.Selected).ToList(); } }
    }

    public class RadListControl : RadListItemsControl
    {
        private readonly ListBox list = new ListBox { IntegralHeight = false };
        public RadListControl()
        {
            Items.Target = list.Items;
            list.SelectedIndexChanged += (s, e) => OnShownSelectionChanged();
            Host(list);
        }
        protected override int ShownIndex { get { return list.SelectedIndex; } set { list.SelectedIndex = value; } }
        public IList<RadListDataItem> SelectedItems { get { return list.SelectedItems.Cast<RadListDataItem>().ToList(); } }
        protected override bool ShownSelected(RadListDataItem item) { return list.SelectedItems.Contains(item); }
        internal override void SetSelected(RadListDataItem item, bool value)
        {
            int i = Items.IndexOf(item);
            if (i >= 0) list.SetSelected(i, value);
        }
        public int ItemHeight { get { return list.ItemHeight; } set { list.ItemHeight = value; } }
    }

    public class RadCheckedListDataItem : RadListDataItem
    {
        private bool isChecked;
        public RadCheckedListDataItem() { }
        public RadCheckedListDataItem(string text) : base(text) { }
        public RadCheckedListDataItem(string text, bool isChecked) : base(text) { this.isChecked = isChecked; }
        internal event EventHandler CheckedChanged;
        public bool Checked
        {
            get { return isChecked; }
            set { if (isChecked == value) return; isChecked = value; CheckedChanged?.Invoke(this, EventArgs.Empty); }
        }
    }

    public class RadCheckedListDataItemEventArgs : EventArgs
    {
        public RadCheckedListDataItemEventArgs(RadCheckedListDataItem item) { Item = item; }
        public RadCheckedListDataItem Item { get; }
    }
    public delegate void RadCheckedListDataItemEventHandler(object sender, RadCheckedListDataItemEventArgs e);

    /// <summary>The items of a checked drop-down list; a plain item added comes in as a checked item with its text, value and tag.</summary>
    public class RadCheckedListDataItemCollection : RadListDataItemCollection
    {
        public new RadCheckedListDataItem this[int index] { get { return (RadCheckedListDataItem)base[index]; } }
        protected override void InsertItem(int index, RadListDataItem item) { base.InsertItem(index, Checkable(item)); }
        protected override void SetItem(int index, RadListDataItem item) { base.SetItem(index, Checkable(item)); }
        private static RadListDataItem Checkable(RadListDataItem item)
        {
            return item is RadCheckedListDataItem ? item : new RadCheckedListDataItem(item.Text) { Value = item.Value, Tag = item.Tag };
        }
    }

    public class RadCheckedDropDownListElement : RadDropDownListElement
    {
        internal RadCheckedDropDownList CheckedOwner;
        public new RadCheckedListDataItemCollection Items { get { return CheckedOwner.Items; } }
        public IList<RadCheckedListDataItem> CheckedItems { get { return CheckedOwner.CheckedItems; } }
        public RadCheckedDropDownListEditableAreaElement AutoCompleteEditableAreaElement { get; } = new RadCheckedDropDownListEditableAreaElement();
    }

    /// <summary>The text area: its second child is the text shown instead of the checked items when set visible.</summary>
    public class RadCheckedDropDownListEditableAreaElement : LightVisualElement
    {
        public RadAutoCompleteBoxElement AutoCompleteTextBox { get; } = new RadAutoCompleteBoxElement();
        protected override void CreateChildElements()
        {
            Children.Add(AutoCompleteTextBox);
            Children.Add(new LightVisualElement { Visibility = ElementVisibility.Hidden });
        }
    }

    public class RadAutoCompleteBoxElement : LightVisualElement
    {
        public LightVisualElement ViewElement { get; } = new LightVisualElement();
    }

    /// <summary>A read-only text of the checked items that opens a checked list when clicked.</summary>
    public class RadCheckedDropDownList : RadListItemsControl
    {
        private readonly TextBox shown = new TextBox { ReadOnly = true };
        private readonly CheckedListBox list = new CheckedListBox { CheckOnClick = true, IntegralHeight = false, BorderStyle = BorderStyle.None };
        private readonly ToolStripDropDown popup = new ToolStripDropDown();
        private bool syncing;

        public RadCheckedDropDownList()
        {
            base.Items.Target = list.Items;
            base.Items.Added = Hook;
            var host = HostInStrip(list);
            host.AutoSize = false;
            popup.Items.Add(host);
            shown.Click += (s, e) => OpenList();
            list.ItemCheck += (s, e) =>
            {
                if (syncing) return;
                if (!(base.Items[e.Index] is RadCheckedListDataItem item)) return;
                item.Checked = e.NewValue == CheckState.Checked;
                // The list applies NewValue after this: it shows what the handlers left, also an uncheck made by them.
                e.NewValue = item.Checked ? CheckState.Checked : CheckState.Unchecked;
            };
            list.SelectedIndexChanged += (s, e) => OnShownSelectionChanged();
            element.Owner = this;
            element.CheckedOwner = this;
            RootElement.Children.Add(element);
            Host(shown);
        }

        protected override RadListDataItemCollection CreateItems() { return new RadCheckedListDataItemCollection(); }
        public new RadCheckedListDataItemCollection Items { get { return (RadCheckedListDataItemCollection)base.Items; } }
        private readonly RadCheckedDropDownListElement element = new RadCheckedDropDownListElement();
        public RadCheckedDropDownListElement DropDownListElement { get { return element; } }
        public event RadCheckedListDataItemEventHandler ItemCheckedChanged;
        protected override int ShownIndex { get { return list.SelectedIndex; } set { list.SelectedIndex = value; } }
        public IList<RadCheckedListDataItem> CheckedItems { get { return new CheckedItemList(this); } }

        private void OpenList()
        {
            list.Size = new Size(Math.Max(Width, 120), Math.Min(300, Math.Max(1, Items.Count) * list.ItemHeight + 4));
            popup.Items[0].Size = list.Size;
            popup.Show(this, new Point(0, Height));
        }

        /// <summary>Hooks each checked item as it comes in, so a change in code or by the user is raised and shown.</summary>
        private void Hook(RadListDataItem added)
        {
            if (!(added is RadCheckedListDataItem item)) return;
            item.CheckedChanged -= ItemChanged;
            item.CheckedChanged += ItemChanged;
            syncing = true;
            list.SetItemChecked(base.Items.IndexOf(item), item.Checked);
            syncing = false;
            ShowText();
        }

        private void ItemChanged(object sender, EventArgs e)
        {
            var item = (RadCheckedListDataItem)sender;
            int i = base.Items.IndexOf(item);
            if (i < 0) return;
            syncing = true;
            list.SetItemChecked(i, item.Checked);
            syncing = false;
            ItemCheckedChanged?.Invoke(element, new RadCheckedListDataItemEventArgs(item));
            ShowText();
        }

        /// <summary>Shows the checked items, or the text the handlers put in the text area instead.</summary>
        private void ShowText()
        {
            var instead = (LightVisualElement)element.AutoCompleteEditableAreaElement.Children[1];
            shown.Text = instead.Visibility == ElementVisibility.Visible && instead.DrawText && !string.IsNullOrEmpty(instead.Text)
                ? instead.Text
                : string.Join(";", Items.Cast<RadCheckedListDataItem>().Where(x => x.Checked).Select(x => x.Text));
        }

        /// <summary>The checked items, read live; Clear unchecks them all.</summary>
        private sealed class CheckedItemList : List<RadCheckedListDataItem>, IList<RadCheckedListDataItem>
        {
            public CheckedItemList(RadCheckedDropDownList owner) : base(owner.Items.Cast<RadCheckedListDataItem>().Where(x => x.Checked)) { }
            public new void Clear() { foreach (var item in this) item.Checked = false; base.Clear(); }
            void ICollection<RadCheckedListDataItem>.Clear() { Clear(); }
        }
    }
}
