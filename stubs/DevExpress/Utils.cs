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

    /// <summary>Which appearance values are in use; setting a value turns its flag on, as in DevExpress.</summary>
    public class AppearanceOptions
    {
        public bool UseBackColor { get; set; }
        public bool UseForeColor { get; set; }
        public bool UseFont { get; set; }
        public bool UseTextOptions { get; set; }
    }

    public class TextOptions
    {
        private readonly AppearanceObject owner;
        private HorzAlignment hAlignment;
        public TextOptions(AppearanceObject owner) { this.owner = owner; }
        public HorzAlignment HAlignment { get => hAlignment; set { hAlignment = value; owner?.OnChanged(); } }

        /// <summary>The WinForms alignment for these options: vertically centred, Near when Default.</summary>
        public ContentAlignment ToContentAlignment() =>
            hAlignment == HorzAlignment.Center ? ContentAlignment.MiddleCenter : hAlignment == HorzAlignment.Far ? ContentAlignment.MiddleRight : ContentAlignment.MiddleLeft;
    }

    /// <summary>Colours and text options of an element; Changed tells the owner to repaint.</summary>
    public class AppearanceObject
    {
        private Color backColor = Color.Empty, backColor2 = Color.Empty, foreColor = Color.Empty;
        public AppearanceObject() { Options = new AppearanceOptions(); TextOptions = new TextOptions(this); }
        public event EventHandler Changed;
        public AppearanceOptions Options { get; }
        public TextOptions TextOptions { get; }
        public Color BackColor { get => backColor; set { backColor = value; Options.UseBackColor = !value.IsEmpty; OnChanged(); } }
        public Color BackColor2 { get => backColor2; set { backColor2 = value; OnChanged(); } }
        public Color ForeColor { get => foreColor; set { foreColor = value; Options.UseForeColor = !value.IsEmpty; OnChanged(); } }
        internal protected void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
    }

    public class AppearanceObjectEx : AppearanceObject { }

    /// <summary>An element's image; Changed lets the owning control show it.</summary>
    public class ImageOptions
    {
        private Image image;
        public event EventHandler Changed;
        public Image Image { get => image; set { image = value; OnChanged(); } }
        protected void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
    }

    /// <summary>Switches the content of TargetControl; the stand-in shows the change without animation.</summary>
    public class WorkspaceManager : Component
    {
        public WorkspaceManager() { }
        public WorkspaceManager(IContainer container) { container?.Add(this); }
        public Control TargetControl { get; set; }
        public Animation.Transition TransitionType { get; set; }
    }
}

namespace DevExpress.Utils.Animation
{
    public abstract class Transition { }
    public class PushTransition : Transition { }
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
    /// <summary>A menu item; the client only imports this namespace, which needs a public type.</summary>
    public class DXMenuItem { }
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
        public TaskbarAssistant() { }
        public TaskbarAssistant(IContainer container) { container?.Add(this); }
        public Control ParentControl { get; set; }
        public TaskbarButtonProgressMode ProgressMode { get; set; }
        public long ProgressMaximumValue { get; set; } = 100;
        public long ProgressCurrentValue { get; set; }
    }

    // Jump-list and thumbnail entries: Form1 declares fields of these types only.
    public class JumpListItemTask { }
    public class JumpListItemSeparator { }
    public class ThumbnailButton { }
}

namespace DevExpress.LookAndFeel
{
    /// <summary>The look-and-feel settings; the stand-in draws with WinForms' own look, so the skin is a name only.</summary>
    public class UserLookAndFeel
    {
        public static UserLookAndFeel Default { get; } = new UserLookAndFeel();
        private string skinName = "DevExpress Style";
        public string ActiveSkinName => skinName;
    }
}
