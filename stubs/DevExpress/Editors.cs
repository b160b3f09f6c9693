// Stand-in for the DevExpress controls (DevExpress.XtraEditors; not served by any registry):
// the form, panels, labels, buttons and editors, built on plain WinForms controls.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    /// <summary>
    /// Builds the DevExpress form, panel, label, button and editor controls on plain WinForms
    /// controls, keeping each control's state in a field and showing it through an inner WinForms
    /// control or a custom OnPaint. Option objects (Appearance, ImageOptions, Properties) raise
    /// Changed or PropertiesChanged, and the owning control handles these by re-applying colours,
    /// alignment, borders, images or child buttons. The editors derive from BaseEdit; their setters
    /// store the new value, update the screen through RunOnUi (BeginInvoke when called off the UI
    /// thread once the handle exists), then raise EditValueChanged, which stays silent while
    /// Properties.IsLoading is true. TextEdit keeps its own copy of the text and sets a syncing
    /// flag so that writing the inner TextBox does not call back into it. SpinEdit, TimeSpanEdit,
    /// ToggleSwitch, TrackBarControl, PictureEdit and RadioGroup each map EditValue onto their own
    /// typed value by clamping, parsing, casting or item lookup.
    /// </summary>
    public enum ImageAlignToText
    {
        None, LeftTop, LeftCenter, LeftBottom, RightTop, RightCenter, RightBottom,
        TopLeft, TopCenter, TopRight, BottomLeft, BottomCenter, BottomRight
    }

    /// <summary>
    /// A plain WinForms Form with nothing added: unlike the DevExpress XtraForm, it applies no skin
    /// or look-and-feel.
    /// </summary>
    public class XtraForm : Form { }

    public class PanelControl : Panel, ISupportInitialize
    {
        private BorderStyles borderStyle = BorderStyles.Default;
        public PanelControl() { base.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle; }
        public new BorderStyles BorderStyle
        {
            get => borderStyle;
            set
            {
                borderStyle = value;
                base.BorderStyle = value == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None
                    : value == BorderStyles.Style3D ? System.Windows.Forms.BorderStyle.Fixed3D : System.Windows.Forms.BorderStyle.FixedSingle;
            }
        }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class SidePanel : Panel { }

    public class XtraScrollableControl : Panel
    {
        public XtraScrollableControl() { AutoScroll = true; }
    }

    /// <summary>A line across the middle of the control.</summary>
    public class SeparatorControl : Control, ISupportInitialize
    {
        public SeparatorControl() { SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true); Size = new Size(200, 20); }
        /// <summary>
        /// Always draws one horizontal line in SystemColors.ControlDark across the middle, inset by
        /// Padding; the DevExpress SeparatorControl also has LineColor, LineThickness and
        /// LineOrientation settings, which this class does not offer.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            using (var pen = new Pen(SystemColors.ControlDark))
                e.Graphics.DrawLine(pen, Padding.Left, Height / 2, Width - Padding.Right, Height / 2);
        }
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>A Label whose Appearance (colours, font, alignment) is applied to it.</summary>
    public class LabelControl : Label
    {
        public LabelControl()
        {
            AutoSize = true;
            Appearance.Changed += (s, e) => ApplyAppearance();
        }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        private void ApplyAppearance()
        {
            if (!Appearance.BackColor.IsEmpty) BackColor = Appearance.BackColor;
            if (!Appearance.ForeColor.IsEmpty) ForeColor = Appearance.ForeColor;
            TextAlign = Appearance.TextOptions.ToContentAlignment();
        }
    }

    public class SimpleButtonImageOptions : ImageOptions
    {
        private ImageAlignToText alignment;
        public ImageAlignToText ImageToTextAlignment { get => alignment; set { alignment = value; OnChanged(); } }
    }

    /// <summary>A Button showing ImageOptions.Image beside its text.</summary>
    public class SimpleButton : Button
    {
        public SimpleButton() { ImageOptions.Changed += (s, e) => ApplyImage(); }
        public SimpleButtonImageOptions ImageOptions { get; } = new SimpleButtonImageOptions();
        private void ApplyImage()
        {
            Image = ImageOptions.Image;
            ImageAlign = ContentAlignment.MiddleCenter;
            TextAlign = ContentAlignment.MiddleCenter;
            switch (ImageOptions.ImageToTextAlignment)
            {
                case ImageAlignToText.RightTop: case ImageAlignToText.RightCenter: case ImageAlignToText.RightBottom:
                    TextImageRelation = TextImageRelation.TextBeforeImage; break;
                case ImageAlignToText.TopLeft: case ImageAlignToText.TopCenter: case ImageAlignToText.TopRight:
                    TextImageRelation = TextImageRelation.ImageAboveText; break;
                case ImageAlignToText.BottomLeft: case ImageAlignToText.BottomCenter: case ImageAlignToText.BottomRight:
                    TextImageRelation = TextImageRelation.TextAboveImage; break;
                default: TextImageRelation = TextImageRelation.ImageBeforeText; break;
            }
        }
    }

    /// <summary>A button that stays pressed: each click flips Checked.</summary>
    public class CheckButton : SimpleButton
    {
        private bool isChecked;
        public event EventHandler CheckedChanged;
        public bool Checked
        {
            get => isChecked;
            set
            {
                if (isChecked == value) return;
                isChecked = value;
                if (value) BackColor = SystemColors.ControlDark; else { BackColor = SystemColors.Control; UseVisualStyleBackColor = true; }
                CheckedChanged?.Invoke(this, EventArgs.Empty);
            }
        }
        protected override void OnClick(EventArgs e)
        {
            Checked = !Checked;
            base.OnClick(e);
        }
    }

    /// <summary>A button with an arrow part on its right that opens DropDownControl (a PopupMenu or ContextMenuStrip); the rest clicks.</summary>
    public class DropDownButton : SimpleButton
    {
        private const int ArrowWidth = 18;
        private bool arrowHit;
        public object DropDownControl { get; set; }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            arrowHit = e.X >= Width - ArrowWidth;
            base.OnMouseDown(e);
        }
        protected override void OnClick(EventArgs e)
        {
            if (arrowHit) { arrowHit = false; ShowDropDown(); return; }
            base.OnClick(e);
        }
        private void ShowDropDown()
        {
            var at = new Point(0, Height);
            if (DropDownControl is XtraBars.PopupMenu pm) pm.ShowPopup(PointToScreen(at));
            else if (DropDownControl is ContextMenuStrip cm) cm.Show(this, at);
        }
        protected override void OnPaint(PaintEventArgs pe)
        {
            base.OnPaint(pe);
            int x = Width - ArrowWidth, cy = Height / 2;
            using (var pen = new Pen(SystemColors.ControlDark)) pe.Graphics.DrawLine(pen, x, 4, x, Height - 5);
            var arrow = new[] { new Point(x + 5, cy - 2), new Point(x + 13, cy - 2), new Point(x + 9, cy + 2) };
            using (var b = new SolidBrush(Enabled ? ForeColor : SystemColors.GrayText)) pe.Graphics.FillPolygon(b, arrow);
        }
    }

    /// <summary>Base of the editors: EditValue and EditValueChanged (quiet while Properties is initialising).</summary>
    public abstract class BaseEdit : Control, ISupportInitialize
    {
        public event EventHandler EditValueChanged;
        public abstract object EditValue { get; set; }
        protected abstract RepositoryItem PropertiesCore { get; }
        public void BeginInit() { }
        public void EndInit() { }
        protected void RaiseEditValueChanged()
        {
            if (PropertiesCore != null && PropertiesCore.IsLoading) return;
            EditValueChanged?.Invoke(this, EventArgs.Empty);
        }
        protected static void RunOnUi(Control c, Action a)
        {
            if (c.IsHandleCreated && c.InvokeRequired) c.BeginInvoke(a); else a();
        }
    }

    /// <summary>A text box; Text keeps a copy so that other threads may read it; EditValueChanged follows each change of Text.</summary>
    public class TextEdit : BaseEdit
    {
        protected readonly TextBox Box = new TextBox();
        private readonly RepositoryItemTextEdit properties;
        private string text = "";
        private bool syncing;

        public TextEdit()
        {
            properties = CreateProperties();
            properties.PropertiesChanged += (s, e) => ApplyProperties();
            Box.Dock = DockStyle.Fill;
            Box.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            Box.TextChanged += (s, e) => { if (!syncing) OnBoxTextChanged(Box.Text); };
            Box.KeyPress += (s, e) => { if (!properties.Mask.Accepts(e.KeyChar)) e.Handled = true; };
            Box.Leave += (s, e) => OnBoxLeave();
            Controls.Add(Box);
            Size = new Size(100, 20);
        }

        protected virtual RepositoryItemTextEdit CreateProperties() => new RepositoryItemTextEdit();
        public RepositoryItemTextEdit Properties => properties;
        protected override RepositoryItem PropertiesCore => properties;

        public override string Text
        {
            get => text;
            set => SetText(value ?? "");
        }

        public override object EditValue { get => text; set => Text = value == null ? "" : Convert.ToString(value); }

        /// <summary>Stores new text, shows it and raises EditValueChanged when it differs.</summary>
        protected void SetText(string value)
        {
            if (value == text) return;
            text = value;
            RunOnUi(this, () => { if (Box.Text != text) { syncing = true; Box.Text = text; syncing = false; } });
            OnTextChanged(EventArgs.Empty);
            RaiseEditValueChanged();
        }

        protected virtual void OnBoxTextChanged(string boxText) => SetText(boxText);
        protected virtual void OnBoxLeave() { }

        private void ApplyProperties()
        {
            var h = properties.Appearance.TextOptions.HAlignment;
            Box.TextAlign = h == HorzAlignment.Center ? HorizontalAlignment.Center : h == HorzAlignment.Far ? HorizontalAlignment.Right : HorizontalAlignment.Left;
            if (!properties.Appearance.BackColor.IsEmpty) Box.BackColor = properties.Appearance.BackColor;
            if (!properties.Appearance.ForeColor.IsEmpty) Box.ForeColor = properties.Appearance.ForeColor;
            Box.BorderStyle = properties.BorderStyle == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle;
        }
    }

    /// <summary>A number editor: Value (Decimal) kept within Properties.MinValue..MaxValue; arrows at the right step it.</summary>
    public class SpinEdit : TextEdit
    {
        private decimal value;
        private readonly Control spin = new SpinButtons();

        public SpinEdit()
        {
            spin.Dock = DockStyle.Right;
            spin.Width = 16;
            spin.MouseDown += (s, e) => Step(e.Y < spin.Height / 2 ? 1 : -1);
            Controls.Add(spin);
            Box.KeyDown += (s, e) =>
            {
                if (e.KeyCode == Keys.Up) { Step(1); e.Handled = true; }
                else if (e.KeyCode == Keys.Down) { Step(-1); e.Handled = true; }
            };
            SetText(Format(0m));
        }

        protected override RepositoryItemTextEdit CreateProperties() => new RepositoryItemSpinEdit();
        public new RepositoryItemSpinEdit Properties => (RepositoryItemSpinEdit)base.Properties;

        public decimal Value
        {
            get => value;
            set => SetValue(value);
        }

        public override object EditValue
        {
            get => value;
            set => SetValue(value == null || value == DBNull.Value ? 0m : Convert.ToDecimal(value, CultureInfo.CurrentCulture));
        }

        public override string Text
        {
            get => base.Text;
            set
            {
                if (decimal.TryParse(value, NumberStyles.Number, CultureInfo.CurrentCulture, out var d)) SetValue(d);
                else base.Text = value ?? "";
            }
        }

        private void SetValue(decimal v)
        {
            v = Properties.Clamp(v);
            bool changed = v != value;
            value = v;
            string s = Format(v);
            if (s != base.Text) SetText(s); // raises EditValueChanged
            else if (changed) RaiseEditValueChanged();
        }

        private string Format(decimal v) => Properties.IsFloatValue ? v.ToString(CultureInfo.CurrentCulture) : decimal.Truncate(v).ToString("0", CultureInfo.CurrentCulture);

        protected override void OnBoxTextChanged(string boxText)
        {
            if (decimal.TryParse(boxText, NumberStyles.Number, CultureInfo.CurrentCulture, out var d))
                value = Properties.Clamp(d);
            SetText(boxText);
        }

        protected override void OnBoxLeave() => SetText(Format(value));

        private void Step(int dir)
        {
            if (!Enabled) return;
            SetValue(value + dir * Properties.Increment);
        }

        private sealed class SpinButtons : Control
        {
            public SpinButtons() { SetStyle(ControlStyles.ResizeRedraw, true); }
            protected override void OnPaint(PaintEventArgs e)
            {
                int w = Width, h = Height, m = h / 2;
                ControlPaint.DrawButton(e.Graphics, 0, 0, w, m, ButtonState.Normal);
                ControlPaint.DrawButton(e.Graphics, 0, m, w, h - m, ButtonState.Normal);
                using (var b = new SolidBrush(SystemColors.ControlText))
                {
                    e.Graphics.FillPolygon(b, new[] { new Point(w / 2 - 3, m - 3), new Point(w / 2 + 3, m - 3), new Point(w / 2, m - 6) });
                    e.Graphics.FillPolygon(b, new[] { new Point(w / 2 - 3, m + 3), new Point(w / 2 + 3, m + 3), new Point(w / 2, m + 6) });
                }
            }
        }
    }

    /// <summary>A duration editor: Text holds a TimeSpan as text; TimeSpan parses it.</summary>
    public class TimeSpanEdit : TextEdit
    {
        public TimeSpanEdit() { SetText(TimeSpan.Zero.ToString()); }
        protected override RepositoryItemTextEdit CreateProperties() => new RepositoryItemTimeSpanEdit();
        public new RepositoryItemTimeSpanEdit Properties => (RepositoryItemTimeSpanEdit)base.Properties;

        public TimeSpan TimeSpan
        {
            get => TimeSpan.TryParse(Text, CultureInfo.CurrentCulture, out var t) ? t : TimeSpan.Zero;
            set => Text = value.ToString();
        }

        public override object EditValue
        {
            get => TimeSpan;
            set => TimeSpan = value is TimeSpan t ? t : value == null ? TimeSpan.Zero : TimeSpan.Parse(Convert.ToString(value), CultureInfo.CurrentCulture);
        }

        protected override void OnBoxLeave() => SetText(TimeSpan.ToString());
    }

    /// <summary>An on/off switch: a click flips IsOn; Toggled follows each change.</summary>
    public class ToggleSwitch : BaseEdit
    {
        private bool isOn;
        private readonly RepositoryItemToggleSwitch properties = new RepositoryItemToggleSwitch();

        public ToggleSwitch()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint, true);
            properties.PropertiesChanged += (s, e) => Invalidate();
            Size = new Size(95, 24);
            Cursor = Cursors.Hand;
        }

        public RepositoryItemToggleSwitch Properties => properties;
        protected override RepositoryItem PropertiesCore => properties;
        public event EventHandler Toggled;

        public bool IsOn
        {
            get => isOn;
            set
            {
                if (isOn == value) return;
                isOn = value;
                RunOnUi(this, Invalidate);
                Toggled?.Invoke(this, EventArgs.Empty);
                RaiseEditValueChanged();
            }
        }

        public override object EditValue { get => isOn; set => IsOn = value != null && value != DBNull.Value && Convert.ToBoolean(value); }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            IsOn = !IsOn;
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.KeyCode == Keys.Space) IsOn = !IsOn;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var g = e.Graphics;
            int h = Math.Max(8, Height - 6), w = h * 2, y = (Height - h) / 2;
            var track = new Rectangle(2, y, w, h);
            Color on = Enabled ? Color.FromArgb(0, 120, 215) : SystemColors.ControlDark;
            using (var b = new SolidBrush(isOn ? on : SystemColors.ControlDark)) g.FillRectangle(b, track);
            var knob = new Rectangle(isOn ? track.Right - h + 2 : track.Left + 2, y + 2, h - 4, h - 4);
            g.FillRectangle(Brushes.White, knob);
            if (properties.ShowText)
            {
                var r = new Rectangle(track.Right + 6, 0, Math.Max(0, Width - track.Right - 6), Height);
                TextRenderer.DrawText(g, isOn ? properties.OnText : properties.OffText, Font, r, Enabled ? ForeColor : SystemColors.GrayText,
                    TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.EndEllipsis);
            }
        }
    }

    /// <summary>A slider: Value kept within Properties.Minimum..Maximum; EditValueChanged follows each change.</summary>
    public class TrackBarControl : BaseEdit
    {
        private readonly TrackBar bar = new TrackBar();
        private readonly RepositoryItemTrackBar properties = new RepositoryItemTrackBar();
        private int value;
        private bool syncing;

        public TrackBarControl()
        {
            bar.Dock = DockStyle.Fill;
            bar.AutoSize = false;
            bar.ValueChanged += (s, e) => { if (!syncing) Value = bar.Value; };
            Controls.Add(bar);
            properties.PropertiesChanged += (s, e) => ApplyProperties();
            ApplyProperties();
            Size = new Size(200, 45);
        }

        public RepositoryItemTrackBar Properties => properties;
        protected override RepositoryItem PropertiesCore => properties;

        public int Value
        {
            get => value;
            set
            {
                int v = Math.Max(properties.Minimum, Math.Min(properties.Maximum, value));
                if (v == this.value) return;
                this.value = v;
                RunOnUi(this, SyncBar);
                RaiseEditValueChanged();
            }
        }

        public override object EditValue { get => value; set => Value = value == null || value == DBNull.Value ? 0 : Convert.ToInt32(value); }

        private void SyncBar()
        {
            syncing = true;
            bar.Value = Math.Max(bar.Minimum, Math.Min(bar.Maximum, value));
            syncing = false;
        }

        private void ApplyProperties()
        {
            syncing = true;
            bar.Minimum = Math.Min(properties.Minimum, properties.Maximum);
            bar.Maximum = Math.Max(properties.Minimum, properties.Maximum);
            bar.TickStyle = properties.TickStyle;
            syncing = false;
            SyncBar();
        }
    }

    /// <summary>Shows Image scaled by Properties.SizeMode; child controls may sit on top of it.</summary>
    public class PictureEdit : BaseEdit
    {
        private Image image;
        private readonly RepositoryItemPictureEdit properties = new RepositoryItemPictureEdit();

        public PictureEdit()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint, true);
            properties.PropertiesChanged += (s, e) => Invalidate();
            Size = new Size(100, 96);
        }

        public RepositoryItemPictureEdit Properties => properties;
        protected override RepositoryItem PropertiesCore => properties;

        public Image Image
        {
            get => image;
            set
            {
                if (ReferenceEquals(image, value)) return;
                image = value;
                RunOnUi(this, Invalidate);
                RaiseEditValueChanged();
            }
        }

        public override object EditValue { get => image; set => Image = value as Image; }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var client = ClientRectangle;
            if (image != null)
            {
                try { e.Graphics.DrawImage(image, ImageBounds(client, image.Size)); }
                catch (ArgumentException) { } // a disposed image paints nothing
                catch (InvalidOperationException) { } // an image another thread is using paints next time
            }
            if (properties.BorderStyle != BorderStyles.NoBorder)
                ControlPaint.DrawBorder(e.Graphics, client, SystemColors.ControlDark, ButtonBorderStyle.Solid);
        }

        private Rectangle ImageBounds(Rectangle c, Size s)
        {
            switch (properties.SizeMode)
            {
                case PictureSizeMode.Stretch:
                    return c;
                case PictureSizeMode.StretchHorizontal:
                    return new Rectangle(c.X, c.Y + (c.Height - s.Height) / 2, c.Width, s.Height);
                case PictureSizeMode.StretchVertical:
                    return new Rectangle(c.X + (c.Width - s.Width) / 2, c.Y, s.Width, c.Height);
                case PictureSizeMode.Zoom:
                case PictureSizeMode.Squeeze:
                    if (s.Width <= 0 || s.Height <= 0) return c;
                    if (properties.SizeMode == PictureSizeMode.Squeeze && s.Width <= c.Width && s.Height <= c.Height) goto default;
                    double k = Math.Min((double)c.Width / s.Width, (double)c.Height / s.Height);
                    int w = (int)(s.Width * k), h = (int)(s.Height * k);
                    return new Rectangle(c.X + (c.Width - w) / 2, c.Y + (c.Height - h) / 2, w, h);
                default:
                    return new Rectangle(c.X + (c.Width - s.Width) / 2, c.Y + (c.Height - s.Height) / 2, s.Width, s.Height);
            }
        }
    }

    /// <summary>A row of radio buttons built from Properties.Items; SelectedIndex and EditValue follow the choice.</summary>
    public class RadioGroup : BaseEdit
    {
        private readonly RepositoryItemRadioGroup properties = new RepositoryItemRadioGroup();
        private int selectedIndex = -1;
        private bool building;

        public RadioGroup()
        {
            properties.PropertiesChanged += (s, e) => BuildButtons();
            Size = new Size(100, 96);
        }

        public RepositoryItemRadioGroup Properties => properties;
        protected override RepositoryItem PropertiesCore => properties;

        public int SelectedIndex
        {
            get => selectedIndex;
            set
            {
                if (value < -1 || value >= properties.Items.Count) value = -1;
                if (value == selectedIndex) return;
                selectedIndex = value;
                RunOnUi(this, CheckSelected);
                RaiseEditValueChanged();
            }
        }

        public override object EditValue
        {
            get => selectedIndex >= 0 && selectedIndex < properties.Items.Count ? properties.Items[selectedIndex].Value : null;
            set
            {
                int found = -1;
                for (int i = 0; i < properties.Items.Count; i++)
                    if (Equals(properties.Items[i].Value, value)) { found = i; break; }
                SelectedIndex = found;
            }
        }

        private void BuildButtons()
        {
            building = true;
            SuspendLayout();
            var old = new Control[Controls.Count];
            Controls.CopyTo(old, 0);
            Controls.Clear();
            foreach (var c in old) c.Dispose();
            for (int i = 0; i < properties.Items.Count; i++)
            {
                var item = properties.Items[i];
                int index = i;
                var rb = new RadioButton { Text = item.Description, AutoSize = false, Checked = i == selectedIndex };
                rb.CheckedChanged += (s, e) => { if (!building && rb.Checked) SelectedIndex = index; };
                Controls.Add(rb);
            }
            building = false;
            LayoutButtons();
            ResumeLayout();
        }

        private void CheckSelected()
        {
            building = true;
            for (int i = 0; i < Controls.Count; i++) ((RadioButton)Controls[i]).Checked = i == selectedIndex;
            building = false;
        }

        private void LayoutButtons()
        {
            int n = Controls.Count;
            if (n == 0) return;
            int cols = properties.Columns > 0 ? properties.Columns : n;
            int rows = (n + cols - 1) / cols;
            int w = Math.Max(1, ClientSize.Width / cols), h = Math.Max(1, ClientSize.Height / rows);
            for (int i = 0; i < n; i++)
                Controls[i].Bounds = new Rectangle((i % cols) * w, (i / cols) * h, w, h);
        }

        protected override void OnResize(EventArgs e) { base.OnResize(e); LayoutButtons(); }
    }
}
