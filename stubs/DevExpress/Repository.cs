// Stand-in for the DevExpress controls (DevExpress.XtraEditors.Repository, .Controls and .Mask; not served by any registry):
// the editors' Properties objects, their enums and the small types the designers set.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Mask;

namespace DevExpress.XtraEditors.Controls
{
    public enum BorderStyles { NoBorder, Simple, Flat, HotFlat, UltraFlat, Style3D, Office2003, Default }
    public enum CameraMenuItemVisibility { Auto, Always, Never }
    public enum PictureSizeMode { Clip, Stretch, Zoom, StretchHorizontal, StretchVertical, Squeeze }
    public enum ButtonPredefines
    {
        Glyph, Close, Right, Left, Up, Down, Ellipsis, Combo, SpinUp, SpinDown, SpinRight, SpinLeft,
        Undo, Redo, Plus, Minus, OK, Delete, Search, Clear, Separator, DropDown
    }

    public class EditorButton
    {
        public EditorButton() { }
        public EditorButton(ButtonPredefines kind) { }
    }

    public class EditorButtonCollection : List<EditorButton>
    {
        public void AddRange(params EditorButton[] buttons) => base.AddRange(buttons);
    }

    public class ConvertEditValueEventArgs : EventArgs
    {
        public ConvertEditValueEventArgs(object value) { Value = value; }
        public object Value { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void ConvertEditValueEventHandler(object sender, ConvertEditValueEventArgs e);

    public class RadioGroupItem
    {
        public RadioGroupItem() { }
        public RadioGroupItem(object value, string description) { Value = value; Description = description; }
        public object Value { get; set; }
        public string Description { get; set; }
    }

    public class RadioGroupItemCollection : System.Collections.ObjectModel.Collection<RadioGroupItem>
    {
        public event EventHandler CollectionChanged;
        public void AddRange(params RadioGroupItem[] items) { foreach (var i in items) Items.Add(i); Changed(); }
        protected override void InsertItem(int index, RadioGroupItem item) { base.InsertItem(index, item); Changed(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); Changed(); }
        protected override void ClearItems() { base.ClearItems(); Changed(); }
        protected override void SetItem(int index, RadioGroupItem item) { base.SetItem(index, item); Changed(); }
        private void Changed() => CollectionChanged?.Invoke(this, EventArgs.Empty);
    }
}

namespace DevExpress.XtraEditors.Mask
{
    public enum MaskType { None, DateTime, DateTimeAdvancingCaret, Numeric, RegEx, Regular, Simple, Custom, TimeSpan, TimeSpanAdvancingCaret }

    public class MaskProperties
    {
        public string EditMask { get; set; } = "";
        public MaskType MaskType { get; set; }

        /// <summary>Whether a typed character may enter the text under this mask (numeric masks take digits, sign and, unless integral, a separator).</summary>
        public bool Accepts(char c)
        {
            if (char.IsControl(c) || MaskType != MaskType.Numeric) return true;
            if (char.IsDigit(c) || c == '-') return true;
            string m = (EditMask ?? "").Trim().ToLowerInvariant();
            bool integral = m.StartsWith("d") || m == "n0" || m == "f0" || m == "n00" || m == "0" || m == "#" || m == "g0";
            return !integral && (c == '.' || c == ',');
        }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    /// <summary>Settings shared by all editors; FormatEditValue turns an edit value into what is shown.</summary>
    public class RepositoryItem : Component, ISupportInitialize
    {
        private int initCount;
        public RepositoryItem()
        {
            Appearance = new AppearanceObject();
            Appearance.Changed += (s, e) => OnPropertiesChanged();
        }
        public AppearanceObject Appearance { get; }
        private BorderStyles borderStyle = BorderStyles.Default;
        public BorderStyles BorderStyle { get => borderStyle; set { borderStyle = value; OnPropertiesChanged(); } }
        public bool IsLoading => initCount > 0;
        public event ConvertEditValueEventHandler FormatEditValue;
        public event EventHandler PropertiesChanged;
        public void BeginInit() => initCount++;
        public void EndInit() { if (initCount > 0) initCount--; OnPropertiesChanged(); }
        protected void OnPropertiesChanged() => PropertiesChanged?.Invoke(this, EventArgs.Empty);

        /// <summary>The value shown for an edit value: the FormatEditValue handlers may replace it.</summary>
        public virtual object FormatValue(object value)
        {
            var e = new ConvertEditValueEventArgs(value);
            FormatEditValue?.Invoke(this, e);
            return e.Value;
        }

        /// <summary>The text shown for an edit value.</summary>
        public virtual string GetDisplayText(object editValue)
        {
            object v = FormatValue(editValue);
            return v == null || v == DBNull.Value ? "" : Convert.ToString(v);
        }
    }

    public class RepositoryItemTextEdit : RepositoryItem
    {
        public MaskProperties Mask { get; } = new MaskProperties();
    }

    public class RepositoryItemButtonEdit : RepositoryItemTextEdit
    {
        public EditorButtonCollection Buttons { get; } = new EditorButtonCollection();
    }

    public class RepositoryItemSpinEdit : RepositoryItemButtonEdit
    {
        private decimal minValue, maxValue;
        public bool IsFloatValue { get; set; } = true;
        public decimal MinValue { get => minValue; set { minValue = value; OnPropertiesChanged(); } }
        public decimal MaxValue { get => maxValue; set { maxValue = value; OnPropertiesChanged(); } }
        public decimal Increment { get; set; } = 1m;

        /// <summary>The value kept within MinValue..MaxValue when MaxValue > MinValue (no limits otherwise), whole when not IsFloatValue.</summary>
        public decimal Clamp(decimal v)
        {
            if (!IsFloatValue) v = Math.Round(v, 0, MidpointRounding.AwayFromZero);
            if (maxValue > minValue) v = Math.Max(minValue, Math.Min(maxValue, v));
            return v;
        }
    }

    public class RepositoryItemTimeSpanEdit : RepositoryItemButtonEdit { }

    public class RepositoryItemToggleSwitch : RepositoryItem
    {
        private string onText = "On", offText = "Off";
        private bool showText = true;
        public string OnText { get => onText; set { onText = value; OnPropertiesChanged(); } }
        public string OffText { get => offText; set { offText = value; OnPropertiesChanged(); } }
        public bool ShowText { get => showText; set { showText = value; OnPropertiesChanged(); } }
    }

    public class RepositoryItemTrackBar : RepositoryItem
    {
        private int minimum, maximum = 10;
        private TickStyle tickStyle = TickStyle.BottomRight;
        public RepositoryItemTrackBar() { LabelAppearance.Changed += (s, e) => OnPropertiesChanged(); }
        public int Minimum { get => minimum; set { minimum = value; OnPropertiesChanged(); } }
        public int Maximum { get => maximum; set { maximum = value; OnPropertiesChanged(); } }
        public TickStyle TickStyle { get => tickStyle; set { tickStyle = value; OnPropertiesChanged(); } }
        public AppearanceObject LabelAppearance { get; } = new AppearanceObject();
    }

    public class RepositoryItemPictureEdit : RepositoryItem
    {
        private PictureSizeMode sizeMode;
        public PictureSizeMode SizeMode { get => sizeMode; set { sizeMode = value; OnPropertiesChanged(); } }
        public CameraMenuItemVisibility ShowCameraMenuItem { get; set; }
        public bool ShowMenu { get; set; } = true;
    }

    public class RepositoryItemRadioGroup : RepositoryItem
    {
        private int columns;
        public RepositoryItemRadioGroup() { Items.CollectionChanged += (s, e) => OnPropertiesChanged(); }
        public RadioGroupItemCollection Items { get; } = new RadioGroupItemCollection();
        public int Columns { get => columns; set { columns = value; OnPropertiesChanged(); } }
    }

    /// <summary>A label editor for grid cells; ContextImageOptions.Image is drawn before the text.</summary>
    public class RepositoryItemHypertextLabel : RepositoryItem
    {
        public ContextImageOptions ContextImageOptions { get; } = new ContextImageOptions();
    }

    public class ContextImageOptions : ImageOptions { }
}
