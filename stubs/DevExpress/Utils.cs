// Stand-in for the DevExpress controls (DevExpress.Utils, .LookAndFeel; not served by any registry):
// appearance objects, image options, alignments, taskbar, workspace and behaviour components.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.Utils
{
    public enum HorzAlignment { Default, Near, Center, Far }
    public enum VertAlignment { Default, Top, Center, Bottom }
    public enum WordWrap { Default, Wrap, NoWrap }
    public enum DefaultBoolean { True, False, Default }

    /// <summary>Which appearance values are in use; setting a value turns its flag on, as in DevExpress.</summary>
    public class AppearanceOptions
    {
        public bool UseBackColor { get; set; }
        public bool UseForeColor { get; set; }
        public bool UseFont { get; set; }
        public bool UseTextOptions { get; set; }
        public bool UseImage { get; set; }
        public bool UseBorderColor { get; set; }
    }

    public class TextOptions
    {
        private readonly AppearanceObject owner;
        private HorzAlignment hAlignment;
        private VertAlignment vAlignment;
        private WordWrap wordWrap;
        public TextOptions(AppearanceObject owner) { this.owner = owner; }
        public HorzAlignment HAlignment { get => hAlignment; set { hAlignment = value; owner?.OnChanged(); } }
        public VertAlignment VAlignment { get => vAlignment; set { vAlignment = value; owner?.OnChanged(); } }
        public WordWrap WordWrap { get => wordWrap; set { wordWrap = value; owner?.OnChanged(); } }

        /// <summary>The WinForms alignment for these options (Near when Default).</summary>
        public ContentAlignment ToContentAlignment()
        {
            int col = hAlignment == HorzAlignment.Center ? 1 : hAlignment == HorzAlignment.Far ? 2 : 0;
            int row = vAlignment == VertAlignment.Top ? 0 : vAlignment == VertAlignment.Bottom ? 2 : 1;
            return (ContentAlignment)(1 << (row * 4 + col));
        }
    }

    /// <summary>Colours, font and text options of an element; Changed tells the owner to repaint.</summary>
    public class AppearanceObject
    {
        private Color backColor = Color.Empty, backColor2 = Color.Empty, foreColor = Color.Empty, borderColor = Color.Empty;
        private Font font;
        public AppearanceObject() { Options = new AppearanceOptions(); TextOptions = new TextOptions(this); }
        public event EventHandler Changed;
        public AppearanceOptions Options { get; }
        public TextOptions TextOptions { get; }
        public Color BackColor { get => backColor; set { backColor = value; Options.UseBackColor = !value.IsEmpty; OnChanged(); } }
        public Color BackColor2 { get => backColor2; set { backColor2 = value; OnChanged(); } }
        public Color ForeColor { get => foreColor; set { foreColor = value; Options.UseForeColor = !value.IsEmpty; OnChanged(); } }
        public Color BorderColor { get => borderColor; set { borderColor = value; Options.UseBorderColor = !value.IsEmpty; OnChanged(); } }
        public Font Font { get => font; set { font = value; Options.UseFont = value != null; OnChanged(); } }
        public Image Image { get; set; }
        public void Reset() { backColor = backColor2 = foreColor = borderColor = Color.Empty; font = null; OnChanged(); }
        internal protected void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
    }

    public class AppearanceObjectEx : AppearanceObject { }

    /// <summary>An element's image; Changed lets the owning control show it.</summary>
    public class ImageOptions
    {
        private Image image;
        public event EventHandler Changed;
        public Image Image { get => image; set { image = value; OnChanged(); } }
        public Image SvgImage { get; set; }
        protected void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
    }

    /// <summary>Switches the content of TargetControl; the stand-in shows the change without animation.</summary>
    public class WorkspaceManager : Component
    {
        public WorkspaceManager() { }
        public WorkspaceManager(IContainer container) { container?.Add(this); }
        public Control TargetControl { get; set; }
        public Animation.Transition TransitionType { get; set; }
        public bool AllowTransitionAnimation { get; set; }
    }
}

namespace DevExpress.Utils.Animation
{
    public abstract class Transition { }
    public class PushTransition : Transition { }
    public class FadeTransition : Transition { }
    public class SlideFadeTransition : Transition { }
}

namespace DevExpress.Utils.Behaviors
{
    public class BehaviorManager : Component, ISupportInitialize
    {
        public BehaviorManager() { }
        public BehaviorManager(IContainer container) { container?.Add(this); }
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.Utils.Menu
{
    /// <summary>A menu item; the client imports this namespace only.</summary>
    public class DXMenuItem
    {
        public DXMenuItem() { }
        public DXMenuItem(string caption) { Caption = caption; }
        public string Caption { get; set; }
    }
}

namespace DevExpress.Utils.Taskbar.Core
{
    public enum TaskbarButtonProgressMode { NoProgress, Indeterminate, Normal, Error, Paused }
}

namespace DevExpress.Utils.Taskbar
{
    using DevExpress.Utils.Taskbar.Core;

    /// <summary>Windows' taskbar button; the stand-in keeps its progress values (no taskbar on this platform).</summary>
    public class TaskbarAssistant : Component
    {
        private long maximum = 100;
        private long current;
        public TaskbarAssistant() { }
        public TaskbarAssistant(IContainer container) { container?.Add(this); }
        public Control ParentControl { get; set; }
        public TaskbarButtonProgressMode ProgressMode { get; set; }
        public long ProgressMaximumValue { get => maximum; set { maximum = value; if (current > value) current = value; } }
        public long ProgressCurrentValue { get => current; set => current = Math.Max(0, Math.Min(value, maximum)); }
        public Icon OverlayIcon { get; set; }
        public string IconsAssembly { get; set; }
        public JumpListCategoryItemCollection JumpListTasksCategory { get; } = new JumpListCategoryItemCollection();
        public JumpListCategoryCollection JumpListCustomCategories { get; } = new JumpListCategoryCollection();
        public ThumbnailButtonCollection ThumbnailButtons { get; } = new ThumbnailButtonCollection();
    }

    public interface IJumpListItem { }

    public class JumpListItemTask : IJumpListItem
    {
        public JumpListItemTask() { }
        public JumpListItemTask(string caption) { Caption = caption; }
        public string Caption { get; set; }
        public string Arguments { get; set; }
        public string Path { get; set; }
        public string Description { get; set; }
        public string IconPath { get; set; }
        public int IconIndex { get; set; }
        public string WorkingDirectory { get; set; }
        public event EventHandler Click;
        public void PerformClick() => Click?.Invoke(this, EventArgs.Empty);
    }

    public class JumpListItemSeparator : IJumpListItem { }

    public class JumpListCategoryItemCollection : List<IJumpListItem>
    {
        public void AddRange(params IJumpListItem[] items) => base.AddRange(items);
    }

    public class JumpListCategory
    {
        public JumpListCategory() { }
        public JumpListCategory(string caption) { Caption = caption; }
        public string Caption { get; set; }
        public JumpListCategoryItemCollection JumpItems { get; } = new JumpListCategoryItemCollection();
    }

    public class JumpListCategoryCollection : List<JumpListCategory> { }

    public class ThumbButtonClickEventArgs : EventArgs
    {
        public ThumbButtonClickEventArgs(ThumbnailButton button) { Button = button; }
        public ThumbnailButton Button { get; }
    }
    public delegate void ThumbButtonClickEventHandler(object sender, ThumbButtonClickEventArgs e);

    public class ThumbnailButton
    {
        public ThumbnailButton() { }
        public string Tooltip { get; set; }
        public Image Image { get; set; }
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
        public bool IsHidden { get; set; }
        public event ThumbButtonClickEventHandler Click;
        public void PerformClick() => Click?.Invoke(this, new ThumbButtonClickEventArgs(this));
    }

    public class ThumbnailButtonCollection : List<ThumbnailButton>
    {
        public void AddRange(params ThumbnailButton[] items) => base.AddRange(items);
    }
}

namespace DevExpress.LookAndFeel
{
    public enum LookAndFeelStyle { Flat, UltraFlat, Style3D, Office2003, Skin }

    /// <summary>The look-and-feel settings; the stand-in draws with WinForms' own look, so the skin is a name only.</summary>
    public class UserLookAndFeel
    {
        public static UserLookAndFeel Default { get; } = new UserLookAndFeel();
        private string skinName = "DevExpress Style";
        public event EventHandler StyleChanged;
        public string SkinName { get => skinName; set { skinName = value; StyleChanged?.Invoke(this, EventArgs.Empty); } }
        public string ActiveSkinName => skinName;
        public LookAndFeelStyle Style { get; set; } = LookAndFeelStyle.Skin;
        public bool UseDefaultLookAndFeel { get; set; } = true;
        public void SetSkinStyle(string name) => SkinName = name;
    }
}
