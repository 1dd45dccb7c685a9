// Stands in for Telerik UI for WinForms: the element tree (RadElement, VisualElement, primitives, layouts).
// Elements only hold their values; the WinForms controls that carry them do the drawing.
using System;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Telerik.WinControls
{
    public enum ElementVisibility { Visible, Hidden, Collapsed }
    public enum GradientStyles { Solid, Linear, Radial, Glass, OfficeGlass, OfficeGlassRect, Vista, Gel }
    public enum ValueResetFlags { None = 0, Local = 1, Style = 2, Animation = 4, Binding = 8, All = 15 }
    public enum RadAutoSizeMode { Default, FitToAvailableSize, WrapAroundChildren, Auto }
    public enum BorderBoxStyle { SingleBorder, FourBorders, OuterInnerBorders }

    public class RadProperty
    {
        public RadProperty(string name) { }
    }

    public class RadElementCollection : Collection<RadElement>
    {
        private readonly RadElement owner;
        public RadElementCollection(RadElement owner) { this.owner = owner; }
        protected override void InsertItem(int index, RadElement item) { item.Parent = owner; base.InsertItem(index, item); }
        protected override void SetItem(int index, RadElement item) { item.Parent = owner; base.SetItem(index, item); }
    }

    public class RadElement
    {
        public static readonly RadProperty BoundsProperty = new RadProperty("Bounds");
        private ElementVisibility visibility;
        private bool childrenCreated;
        private RadElementCollection children;

        public RadElementCollection Children
        {
            get
            {
                if (children == null) children = new RadElementCollection(this);
                if (!childrenCreated) { childrenCreated = true; CreateChildElements(); }
                return children;
            }
        }
        internal RadElement Parent { get; set; }
        public string Name { get; set; }
        public object Tag { get; set; }
        private bool enabled = true;
        public bool Enabled { get { return enabled; } set { enabled = value; OnChanged(); } }
        public Padding Margin { get; set; }
        public Padding Padding { get; set; }
        public Size MinSize { get; set; }
        public Size MaxSize { get; set; }
        internal Rectangle Bounds { get; set; }
        public bool StretchHorizontally { get; set; } = true;
        public bool StretchVertically { get; set; } = true;
        public bool ShouldHandleMouseInput { get; set; } = true;
        public RadAutoSizeMode AutoSizeMode { get; set; }
        public ContentAlignment Alignment { get; set; }
        internal bool IsMouseOver { get; set; }
        public virtual ElementVisibility Visibility { get { return visibility; } set { visibility = value; OnChanged(); } }
        public RadElement GetChildAt(int index) { return Children[index]; }
        /// <summary>Makes the child elements now, before the first bind reads them.</summary>
        protected internal void EnsureChildren() { var made = Children; }
        protected virtual void CreateChildElements() { }
        /// <summary>Tells a WinForms item that shows this element that a shown value changed.</summary>
        protected internal virtual void OnChanged() { }
        public void ResetValue(RadProperty property) { ResetValue(property, ValueResetFlags.Local); }
        /// <summary>
        /// Only BackColor is reset here, to Color.Empty, and LightVisualElement adds GradientStyle.
        /// Any other property keeps its value and the flags are ignored, whereas Telerik clears the
        /// given property's value at each level the flags name.
        /// </summary>
        public virtual void ResetValue(RadProperty property, ValueResetFlags flags)
        {
            if (property == VisualElement.BackColorProperty && this is VisualElement v) v.BackColor = Color.Empty;
        }
        private System.Collections.Generic.Dictionary<RadProperty, object> values;
        /// <summary>
        /// The value is only kept in this dictionary, which nothing reads. So
        /// SetValue(BackColorProperty, …) leaves BackColor as it was, unlike Telerik, where
        /// SetValue changes the value the element uses.
        /// </summary>
        public void SetValue(RadProperty property, object value)
        {
            if (values == null) values = new System.Collections.Generic.Dictionary<RadProperty, object>();
            values[property] = value;
        }
    }

    public class VisualElement : RadElement
    {
        public static readonly RadProperty BackColorProperty = new RadProperty("BackColor");
        private Color backColor, foreColor;
        private Font font;
        public virtual Color BackColor { get { return backColor; } set { backColor = value; OnChanged(); } }
        public virtual Color ForeColor { get { return foreColor; } set { foreColor = value; OnChanged(); } }
        public virtual Font Font { get { return font; } set { font = value; OnChanged(); } }
        public SmoothingMode SmoothingMode { get; set; }
    }

    public class BasePrimitive : VisualElement { }

    /// <summary>Kept under both its old and its Primitives name, so both casts hold.</summary>
    public class BorderPrimitive : BasePrimitive
    {
        public Color InnerColor { get; set; }
    }
}

namespace Telerik.WinControls.Primitives
{
    public class FillPrimitive : BasePrimitive
    {
        public GradientStyles GradientStyle { get; set; }
    }

    public class BorderPrimitive : Telerik.WinControls.BorderPrimitive { }

    public class ImagePrimitive : BasePrimitive
    {
        public ImageLayout ImageLayout { get; set; }
    }

    public class TextPrimitive : BasePrimitive { }
}

namespace Telerik.WinControls.Data
{
    /// <summary>A group of items that share a key.</summary>
    public class Group<T>
    {
        public Group(object key) { Key = key; }
        public object Key { get; }
    }
}

namespace Telerik.WinControls.Layouts
{
    public class LayoutPanel : RadElement { }

    public class DockLayoutPanel : LayoutPanel
    {
        public bool LastChildFill { get; set; } = true;
    }

    public class ImageAndTextLayoutPanel : LayoutPanel { }
}
