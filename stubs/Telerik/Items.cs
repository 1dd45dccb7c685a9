// Stands in for Telerik UI for WinForms: items (RadItem, LightVisualElement, button and label elements,
// menu and command-bar items). An item that shows in a menu or tool strip is carried by a ToolStripItem.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Drawing;
using System.Windows.Forms;
using Telerik.WinControls.Layouts;
using Telerik.WinControls.Primitives;

namespace Telerik.WinControls
{
    public class RadItem : VisualElement
    {
        private string text = "";
        private Image image;
        private string toolTipText;
        private ToolStripItem strip;

        public event EventHandler Click;
        public event EventHandler MouseEnter;
        public event EventHandler MouseLeave;

        public virtual string Text { get { return text; } set { text = value ?? ""; OnChanged(); } }
        public Image Image { get { return image; } set { image = value; OnChanged(); } }
        public string ToolTipText { get { return toolTipText; } set { toolTipText = value; OnChanged(); } }
        public virtual void PerformClick() { OnClick(EventArgs.Empty); }
        protected virtual void OnClick(EventArgs e) { Click?.Invoke(this, e); }
        internal void RaiseMouseEnter() { IsMouseOver = true; MouseEnter?.Invoke(this, EventArgs.Empty); }
        internal void RaiseMouseLeave() { IsMouseOver = false; MouseLeave?.Invoke(this, EventArgs.Empty); }
        /// <summary>Whether the Click handlers are code of this form or of a control on it.</summary>
        internal bool OnForm(Form form) { return form != null && Click != null && Click.GetInvocationList().Any(d => (d.Target as Control)?.FindForm() == form); }

        /// <summary>The menu or tool-strip entry that shows this item, made on first use.</summary>
        internal ToolStripItem Strip
        {
            get
            {
                if (strip == null)
                {
                    strip = CreateStripItem();
                    strip.Click += (s, e) => PerformClick();
                    strip.MouseEnter += (s, e) => RaiseMouseEnter();
                    strip.MouseLeave += (s, e) => RaiseMouseLeave();
                    OnChanged();
                }
                return strip;
            }
        }
        internal virtual ToolStripItem CreateStripItem() { return new ToolStripButton(); }
        /// <summary>The entry that shows this item, if one was made.</summary>
        internal ToolStripItem ShownStrip { get { return strip; } }
        protected internal override void OnChanged()
        {
            if (strip == null) return;
            strip.Text = Text;
            strip.Image = Image;
            strip.ToolTipText = ToolTipText;
            strip.Enabled = Enabled;
            // A Hidden element is taken out of the strip just as a Collapsed one is, whereas
            // Telerik keeps a Hidden element's space and only stops drawing it.
            strip.Available = Visibility == ElementVisibility.Visible;
            if (Font != null) strip.Font = Font;
            if (!ForeColor.IsEmpty) strip.ForeColor = ForeColor;
        }
    }

    /// <summary>A collection of items that keeps the ToolStrip items of its owner in step.</summary>
    public class RadItemOwnerCollection : Collection<RadItem>
    {
        internal ToolStripItemCollection Target;
        internal void Attach(ToolStripItemCollection target)
        {
            Target = target;
            foreach (RadItem item in this) target.Add(item.Strip);
        }
        public void AddRange(params RadItem[] items) { foreach (RadItem item in items) Add(item); }
        protected override void InsertItem(int index, RadItem item)
        {
            base.InsertItem(index, item);
            Target?.Insert(index, item.Strip);
        }
        protected override void RemoveItem(int index)
        {
            Target?.Remove(this[index].Strip);
            base.RemoveItem(index);
        }
        protected override void ClearItems()
        {
            Target?.Clear();
            base.ClearItems();
        }
        protected override void SetItem(int index, RadItem item)
        {
            RemoveItem(index);
            InsertItem(index, item);
        }
    }
}

namespace Telerik.WinControls.UI
{
    public class LightVisualElement : RadItem
    {
        public static readonly RadProperty GradientStyleProperty = new RadProperty("GradientStyle");
        public bool DrawFill { get; set; }
        public bool DrawBorder { get; set; }
        public bool DrawText { get; set; } = true;
        public bool DrawImage { get; set; } = true;
        public bool TextWrap { get; set; }
        public ContentAlignment TextAlignment { get; set; }
        public TextImageRelation TextImageRelation { get; set; }
        public ImageLayout ImageLayout { get; set; }
        public GradientStyles GradientStyle { get; set; }
        public Color BackColor2 { get; set; }
        public Color BorderColor { get; set; }
        public Color BorderBottomColor { get; set; }
        public float BorderBottomWidth { get; set; }
        public BorderBoxStyle BorderBoxStyle { get; set; }
        public System.Drawing.Drawing2D.DashStyle BorderDashStyle { get; set; }
        public GradientStyles BorderGradientStyle { get; set; }
        public override void ResetValue(RadProperty property, ValueResetFlags flags)
        {
            if (property == GradientStyleProperty) GradientStyle = GradientStyles.Solid; else base.ResetValue(property, flags);
        }
    }

    public class StackLayoutElement : LightVisualElement
    {
        public Orientation Orientation { get; set; }
    }

    public class RadButtonItem : LightVisualElement
    {
    }

    /// <summary>Button element: fill, image-and-text layout (image, text) and border, in that order.</summary>
    public class RadButtonElement : RadButtonItem
    {
        public FillPrimitive ButtonFillElement { get { return (FillPrimitive)Children[0]; } }
        public Primitives.BorderPrimitive BorderElement { get { return (Primitives.BorderPrimitive)Children[2]; } }
        public FillPrimitive Fill { get { return ButtonFillElement; } }
        protected override void CreateChildElements()
        {
            Children.Add(new FillPrimitive());
            var layout = new ImageAndTextLayoutPanel();
            layout.Children.Add(new ImagePrimitive());
            layout.Children.Add(new TextPrimitive());
            Children.Add(layout);
            Children.Add(new Primitives.BorderPrimitive());
        }
    }

    public class LightVisualButtonElement : RadButtonElement { }

    public class RadLabelElement : LightVisualElement
    {
        public Primitives.BorderPrimitive LabelBorder { get; } = new Primitives.BorderPrimitive();
    }

    public class RadMenuItemBase : RadButtonItem
    {
        public RadItemOwnerCollection Items { get; } = new RadItemOwnerCollection();
    }

    public class RadMenuItem : RadMenuItemBase
    {
        public RadMenuItem(string text) : this() { Text = text; }
        public RadMenuItem(string text, object tag) : this() { Text = text; Tag = tag; }
        private bool isChecked;
        public bool IsChecked { get { return isChecked; } set { isChecked = value; if (ShownStrip is ToolStripMenuItem m) m.Checked = value; } }
        /// <summary>Each shortcut's keys also show on the menu entry and choose it.</summary>
        public ShortcutList Shortcuts { get; }
        public RadMenuItem() { Shortcuts = new ShortcutList(this); }
        internal override ToolStripItem CreateStripItem()
        {
            var m = new ToolStripMenuItem { Checked = isChecked };
            Items.Attach(m.DropDownItems);
            ShowShortcuts(m);
            return m;
        }
        internal void ShowShortcuts(ToolStripItem shown)
        {
            if (shown is ToolStripMenuItem m)
                m.ShortcutKeyDisplayString = string.Join(", ", Shortcuts.Where(k => k.Keys != Keys.None).Select(k => new KeysConverter().ConvertToString(k.Keys)));
        }
        /// <summary>A click turns IsChecked over before the Click handlers run.</summary>
        public bool CheckOnClick { get; set; }
        protected override void OnClick(EventArgs e)
        {
            if (CheckOnClick) IsChecked = !IsChecked;
            base.OnClick(e);
        }
    }

    public class RadMenuSeparatorItem : RadMenuItemBase
    {
        internal override ToolStripItem CreateStripItem() { return new ToolStripSeparator(); }
    }

    /// <summary>A drop-down list in a menu.</summary>
    public class RadMenuComboItem : RadMenuItemBase
    {
        private readonly RadDropDownList combo = new RadDropDownList { DropDownStyle = RadDropDownStyle.DropDownList, Width = 120 };
        public RadMenuComboItem() { combo.SelectedIndexChanged += (s, e) => SelectedIndexChanged?.Invoke(this, e); }
        public event EventHandler SelectedIndexChanged;
        internal override ToolStripItem CreateStripItem() { return RadControl.HostInStrip(combo); }
        public RadDropDownListElement ComboBoxElement { get { return combo.DropDownListElement; } }
        public new RadListDataItemCollection Items { get { return combo.Items; } }
    }

    public class RadShortcut
    {
        public RadShortcut() { }
        public RadShortcut(Keys modifiers, params Keys[] keyMappings) { Modifiers = modifiers; KeyMappings = keyMappings; }
        internal Keys Modifiers { get; set; }
        internal Keys[] KeyMappings { get; set; }
        internal Keys Keys { get { return KeyMappings == null || KeyMappings.Length == 0 ? Keys.None : Modifiers | KeyMappings[0]; } }
    }


    /// <summary>
    /// The shortcuts of a menu item. Pressing one while the item's own form (the form whose code handles its
    /// Click) is the active window clicks the item while it is enabled, whether or not its menu is open.
    /// </summary>
    public class ShortcutList : Collection<RadShortcut>
    {
        private static readonly List<RadMenuItem> withShortcuts = new List<RadMenuItem>();
        private static bool filtering;
        private readonly RadMenuItem owner;
        internal ShortcutList(RadMenuItem owner) { this.owner = owner; }

        protected override void InsertItem(int index, RadShortcut item)
        {
            base.InsertItem(index, item);
            lock (withShortcuts)
            {
                if (!withShortcuts.Contains(owner)) withShortcuts.Add(owner);
                if (!filtering) { filtering = true; Application.AddMessageFilter(new ShortcutFilter()); }
            }
            owner.ShowShortcuts(owner.ShownStrip);
        }

        private sealed class ShortcutFilter : IMessageFilter
        {
            public bool PreFilterMessage(ref Message m)
            {
                if (m.Msg != 0x100 && m.Msg != 0x104) return false;
                var pressed = (Keys)(int)m.WParam & Keys.KeyCode | Control.ModifierKeys;
                RadMenuItem hit;
                lock (withShortcuts) hit = withShortcuts.FirstOrDefault(i => i.Enabled && i.Shortcuts.Any(k => k.Keys == pressed) && i.OnForm(Form.ActiveForm));
                if (hit == null) return false;
                hit.PerformClick();
                return true;
            }
        }
    }
}
