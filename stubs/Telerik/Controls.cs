// Stands in for Telerik UI for WinForms: the simple controls, each hosting one plain WinForms control.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Telerik.WinControls.Enumerations;

namespace Telerik.WinControls.UI
{
    public class RadButton : RadControl, IButtonControl
    {
        protected readonly ButtonBase button;
        public RadButton() : this(new Button(), new RadButtonElement()) { }
        internal RadButton(ButtonBase inner, RadButtonElement element)
        {
            button = inner;
            ButtonElement = element;
            RootElement.Children.Add(element);
            Host(button);
        }
        public RadButtonElement ButtonElement { get; }
        public Image Image { get { return button.Image; } set { button.Image = value; } }
        public ContentAlignment TextAlignment { get { return button.TextAlign; } set { button.TextAlign = value; } }
        public TextImageRelation TextImageRelation { get { return button.TextImageRelation; } set { button.TextImageRelation = value; } }
        public DialogResult DialogResult { get { return (button as Button)?.DialogResult ?? DialogResult.None; } set { if (button is Button b) b.DialogResult = value; } }
        /// <summary>Clicks the button as the user would, so a dialog result closes its form.</summary>
        public void PerformClick() { if (button is Button b) b.PerformClick(); else OnClick(EventArgs.Empty); }
        public void NotifyDefault(bool value) { (button as Button)?.NotifyDefault(value); }
    }

    public class StateChangedEventArgs : EventArgs
    {
        public StateChangedEventArgs(ToggleState state) { ToggleState = state; }
        public ToggleState ToggleState { get; }
    }
    public delegate void StateChangedEventHandler(object sender, StateChangedEventArgs args);

    public class StateChangingEventArgs : CancelEventArgs
    {
        /// <summary>
        /// The old value passed in is dropped, so only NewValue can be read; Telerik's arguments
        /// also give the old value as OldValue.
        /// </summary>
        public StateChangingEventArgs(ToggleState oldValue, ToggleState newValue, bool cancel) : base(cancel) { NewValue = newValue; }
        public ToggleState NewValue { get; }
    }
    public delegate void StateChangingEventHandler(object sender, StateChangingEventArgs args);

    public class RadToggleButtonElement : RadButtonElement
    {
        public ToggleState ToggleState { get; set; }
    }

    /// <summary>A check box in button form; ToggleStateChanging may cancel the change.</summary>
    public class RadToggleButton : RadButton
    {
        private readonly CheckBox check;
        private bool setting;
        public RadToggleButton() : this(new CheckBox { Appearance = Appearance.Button, TextAlign = ContentAlignment.MiddleCenter }) { }
        private RadToggleButton(CheckBox inner) : base(inner, new RadToggleButtonElement())
        {
            check = inner;
            check.AutoCheck = false;
            check.Click += (s, e) => ToggleState = ToggleState == ToggleState.On ? ToggleState.Off : ToggleState.On;
        }
        public new RadToggleButtonElement ButtonElement { get { return (RadToggleButtonElement)base.ButtonElement; } }
        public event StateChangedEventHandler ToggleStateChanged;
        public event StateChangingEventHandler ToggleStateChanging;
        public ToggleState ToggleState
        {
            get { return ButtonElement.ToggleState; }
            set
            {
                if (setting || value == ButtonElement.ToggleState) return;
                var changing = new StateChangingEventArgs(ButtonElement.ToggleState, value, false);
                ToggleStateChanging?.Invoke(this, changing);
                if (changing.Cancel) return;
                setting = true;
                ButtonElement.ToggleState = value;
                check.CheckState = (CheckState)(int)value;
                setting = false;
                ToggleStateChanged?.Invoke(this, new StateChangedEventArgs(value));
            }
        }
    }

    public class RadCheckBox : RadControl
    {
        private readonly CheckBox check = new CheckBox();
        public RadCheckBox()
        {
            check.CheckStateChanged += (s, e) => CheckStateChanged?.Invoke(this, EventArgs.Empty);
            Host(check);
        }
        /// <summary>The real control's size where a layout gives none (a width only leaves this height).</summary>
        protected override Size DefaultSize { get { return new Size(100, 18); } }
        public event EventHandler CheckStateChanged;
        public bool Checked { get { return check.Checked; } set { check.Checked = value; } }
        public ToggleState ToggleState { get { return (ToggleState)(int)check.CheckState; } set { check.CheckState = (CheckState)(int)value; } }
    }

    public class RadLabel : RadControl
    {
        private readonly Label label = new Label();
        public RadLabel()
        {
            RootElement.Children.Add(LabelElement);
            Host(label);
            AutoSize = true;
        }
        public RadLabelElement LabelElement { get; } = new RadLabelElement();
        public ContentAlignment TextAlignment { get { return label.TextAlign; } set { label.TextAlign = value; } }
        public bool BorderVisible { get { return label.BorderStyle != BorderStyle.None; } set { label.BorderStyle = value ? BorderStyle.FixedSingle : BorderStyle.None; } }
        public override bool AutoSize { get { return base.AutoSize; } set { base.AutoSize = value; } }
        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            if (AutoSize) Size = label.GetPreferredSize(Size.Empty);
        }
    }

    public class RadTextBoxElement : LightVisualElement
    {
        internal TextBox Box;
        public void Focus() { Box?.Focus(); }
    }

    public class RadTextBox : RadControl
    {
        protected readonly TextBox box = new TextBox();
        public RadTextBox()
        {
            TextBoxElement.Box = box;
            RootElement.Children.Add(TextBoxElement);
            Host(box);
        }
        public RadTextBoxElement TextBoxElement { get; } = new RadTextBoxElement();
        /// <summary>The real control's size where a layout gives none (a width only leaves this height).</summary>
        protected override Size DefaultSize { get { return new Size(100, 20); } }
        public bool Multiline { get { return box.Multiline; } set { box.Multiline = value; } }
        public bool ReadOnly { get { return box.ReadOnly; } set { box.ReadOnly = value; } }
        public char PasswordChar { get { return box.PasswordChar; } set { box.PasswordChar = value; } }
        public int MaxLength { get { return box.MaxLength; } set { box.MaxLength = value; } }
        public ScrollBars ScrollBars { get { return box.ScrollBars; } set { box.ScrollBars = value; } }
        public void SelectAll() { box.SelectAll(); }
    }

    /// <summary>
    /// The real control is itself the focused control; here its inner box takes its name, so the form's ActiveControl
    /// answers to that name while the user types in it.
    /// </summary>
    public class RadTextBoxControl : RadTextBox
    {
        protected override void OnParentChanged(EventArgs e) { box.Name = Name; base.OnParentChanged(e); }
    }

    /// <summary>A plain container.</summary>
    public class RadPanel : RadControl
    {
    }

    /// <summary>A container drawn as a WinForms group box.</summary>
    public class RadGroupBox : RadControl
    {
        public RadGroupBox() { SetStyle(ControlStyles.ResizeRedraw, true); }
        public string HeaderText { get { return Text; } set { Text = value; } }
        public override Rectangle DisplayRectangle
        {
            get { var r = ClientRectangle; return new Rectangle(r.X + 3, r.Y + Font.Height + 3, Math.Max(0, r.Width - 6), Math.Max(0, r.Height - Font.Height - 6)); }
        }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            GroupBoxRenderer.DrawGroupBox(e.Graphics, ClientRectangle, Text, Font, ForeColor, TextFormatFlags.Default, System.Windows.Forms.VisualStyles.GroupBoxState.Normal);
        }
    }

    public class RadPictureBox : RadControl
    {
        private readonly PictureBox picture = new PictureBox();
        public RadPictureBox() { Host(picture); }
        public event EventHandler ImageLoaded;
        public Image Image { get { return picture.Image; } set { picture.Image = value; ImageLoaded?.Invoke(this, EventArgs.Empty); } }
        public bool ShowBorder { get { return picture.BorderStyle != BorderStyle.None; } set { picture.BorderStyle = value ? BorderStyle.FixedSingle : BorderStyle.None; } }
        /// <summary>
        /// DefaultImage is only stored and never reaches the hosted picture box, so it is not shown
        /// while Image is empty, unlike Telerik's control, which shows it when no image is set.
        /// </summary>
        public Image DefaultImage { get; set; }
        public string SvgImageXml { get; set; }
    }

    public class RadProgressBar : RadControl
    {
        private readonly ProgressBar bar = new ProgressBar();
        public RadProgressBar() { Host(bar); }
        public int Value1 { get { return bar.Value; } set { bar.Value = Math.Max(bar.Minimum, Math.Min(bar.Maximum, value)); } }
        public int Maximum { get { return bar.Maximum; } set { bar.Maximum = value; } }
    }


    public class RadSpinEditor : RadControl
    {
        private readonly NumericUpDown spin = new NumericUpDown();
        public RadSpinEditor()
        {
            Host(spin);
        }
        public decimal Value { get { return spin.Value; } set { spin.Value = Math.Max(spin.Minimum, Math.Min(spin.Maximum, value)); } }
        public decimal Minimum { get { return spin.Minimum; } set { spin.Minimum = value; } }
        public decimal Maximum { get { return spin.Maximum; } set { spin.Maximum = value; } }
    }

    /// <summary>The tool tip component; the stand-in's controls show their tips themselves.</summary>
    public class RadToolTip : Component
    {
        public RadToolTip() { }
        public RadToolTip(IContainer container) { container?.Add(this); }
    }

    /// <summary>The open-file dialog component; the code only makes one.</summary>
    public class RadOpenFileDialog : Component { }
}
