// Stand-in for the DevExpress controls (DevExpress.XtraBars, .Navigation, .Ribbon, the tile types of
// DevExpress.XtraEditors and DevExpress.XtraWaitForm; not served by any registry).
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;

namespace DevExpress.XtraEditors
{
    public enum TileControlScrollMode { Default, None, ScrollButtons, ScrollBar, TouchScrollBar, Touch }
    public enum TileItemSize { Default, Small, Medium, Wide, Large }
    public enum TileItemContentAlignment
    {
        Default, TopLeft, TopCenter, TopRight, MiddleLeft, MiddleCenter, MiddleRight, BottomLeft, BottomCenter, BottomRight, Manual
    }

    public class TileItemElement
    {
        private string text = "";
        private Image image;
        internal TileItem Owner;
        public string Text { get => text; set { text = value ?? ""; Owner?.Changed(); } }
        public Image Image { get => image; set { image = value; Owner?.Changed(); } }
        public TileItemContentAlignment TextAlignment { get; set; }
        public TileItemContentAlignment ImageAlignment { get; set; }
        public Point TextLocation { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public ImageOptions ImageOptions { get; } = new ImageOptions();
        public object Tag { get; set; }
    }

    public class TileItemElementCollection : Collection<TileItemElement>
    {
        private readonly TileItem owner;
        public TileItemElementCollection(TileItem owner) { this.owner = owner; }
        public void AddRange(params TileItemElement[] elements) { foreach (var e in elements) Add(e); }
        protected override void InsertItem(int index, TileItemElement item) { item.Owner = owner; base.InsertItem(index, item); owner.Changed(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); owner.Changed(); }
    }

    public class TileItemEventArgs : EventArgs
    {
        public TileItemEventArgs(TileItem item) { Item = item; }
        public TileItem Item { get; }
    }
    public delegate void TileItemClickEventHandler(object sender, TileItemEventArgs e);

    /// <summary>A tile: its Elements' texts are drawn in the tile; Checked marks it.</summary>
    public class TileItem : Component
    {
        private bool isChecked, enabled = true, visible = true;
        private TileItemSize itemSize;
        internal TileGroup Group;
        public TileItem() { Elements = new TileItemElementCollection(this); }
        public TileItemElementCollection Elements { get; }
        public string Name { get; set; }
        public int Id { get; set; }
        public object Tag { get; set; }
        public bool Checked { get => isChecked; set { isChecked = value; Changed(); } }
        public bool Enabled { get => enabled; set { enabled = value; Changed(); } }
        public bool Visible { get => visible; set { visible = value; Changed(); } }
        public TileItemSize ItemSize { get => itemSize; set { itemSize = value; Changed(); } }
        public string Text { get => Elements.Count > 0 ? Elements[0].Text : ""; set { if (Elements.Count == 0) Elements.Add(new TileItemElement()); Elements[0].Text = value; } }
        public AppearanceObject AppearanceItem { get; } = new AppearanceObject();
        public ImageOptions ImageOptions { get; } = new ImageOptions();
        public event TileItemClickEventHandler ItemClick;
        internal void RaiseItemClick() => ItemClick?.Invoke(this, new TileItemEventArgs(this));
        internal void Changed() => Group?.Owner?.Relayout();
        public void PerformItemClick() => Group?.Owner?.OnTileClick(this);
    }

    public class TileItemCollection : Collection<TileItem>
    {
        private readonly TileGroup group;
        public TileItemCollection(TileGroup group) { this.group = group; }
        public void AddRange(params TileItem[] items) { foreach (var i in items) Add(i); }
        protected override void InsertItem(int index, TileItem item) { item.Group = group; base.InsertItem(index, item); group.Owner?.Relayout(); }
        protected override void RemoveItem(int index) { this[index].Group = null; base.RemoveItem(index); group.Owner?.Relayout(); }
    }

    public class TileGroup : Component
    {
        internal Navigation.TileBar Owner;
        public TileGroup() { Items = new TileItemCollection(this); }
        public TileItemCollection Items { get; }
        public string Name { get; set; }
        public string Text { get; set; }
        public bool Visible { get; set; } = true;
    }

    public class TileGroupCollection : Collection<TileGroup>
    {
        private readonly Navigation.TileBar owner;
        internal TileGroupCollection(Navigation.TileBar owner) { this.owner = owner; }
        public void AddRange(params TileGroup[] groups) { foreach (var g in groups) Add(g); }
        protected override void InsertItem(int index, TileGroup item) { item.Owner = owner; base.InsertItem(index, item); owner.Relayout(); }
        protected override void RemoveItem(int index) { this[index].Owner = null; base.RemoveItem(index); owner.Relayout(); }
    }
}

namespace DevExpress.XtraBars.Navigation
{
    using DevExpress.XtraEditors;

    public class TileBarGroup : TileGroup { }

    public class TileBarItem : TileItem
    {
        public TileBarItem() { ItemSize = TileItemSize.Default; }
        public new TileBarItemSize ItemSize { get => (TileBarItemSize)base.ItemSize; set => base.ItemSize = (TileItemSize)value; }
        public Control DropDownControl { get; set; }
    }

    public enum TileBarItemSize { Default = 0, Small = 1, Medium = 2, Wide = 3, Large = 4 }

    /// <summary>A bar of clickable tiles laid out group by group (across, or down when Orientation is Vertical).</summary>
    public class TileBar : Control, ISupportInitialize
    {
        private readonly List<KeyValuePair<Rectangle, TileItem>> layout = new List<KeyValuePair<Rectangle, TileItem>>();
        private int itemSize = 60, wideTileWidth = 180, indentBetweenItems = 8, indentBetweenGroups = 16;
        private Orientation orientation = Orientation.Horizontal;
        private int scrollOffset;

        public TileBar()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.Selectable, true);
            Groups = new TileGroupCollection(this);
            BackColor = SystemColors.Control;
            Size = new Size(400, 100);
        }

        public TileGroupCollection Groups { get; }
        public int ItemSize { get => itemSize; set { itemSize = value; Relayout(); } }
        public int WideTileWidth { get => wideTileWidth; set { wideTileWidth = value; Relayout(); } }
        public int IndentBetweenItems { get => indentBetweenItems; set { indentBetweenItems = value; Relayout(); } }
        public int IndentBetweenGroups { get => indentBetweenGroups; set { indentBetweenGroups = value; Relayout(); } }
        public Orientation Orientation { get => orientation; set { orientation = value; Relayout(); } }
        public TileControlScrollMode ScrollMode { get; set; }
        public bool AllowSelectedItem { get; set; }
        public bool AllowDrag { get; set; }
        public bool ShowGroupText { get; set; }
        public bool ShowItemShadow { get; set; }
        public int MaxId { get; set; }
        public int DropDownButtonWidth { get; set; }
        public Padding ItemPadding { get; set; } = new Padding(8);
        public Color SelectionColor { get; set; } = Color.FromArgb(0, 120, 215);
        public TileItem SelectedItem { get; set; }
        public AppearanceObject AppearanceItem { get; } = new AppearanceObject();
        public AppearanceObject AppearanceGroupText { get; } = new AppearanceObject();
        public event TileItemClickEventHandler ItemClick;
        public event TileItemClickEventHandler SelectedItemChanged;

        public void BeginInit() { }
        public void EndInit() => Relayout();

        internal void Relayout()
        {
            layout.Clear();
            bool vertical = orientation == Orientation.Vertical;
            int pos = (vertical ? Padding.Top : Padding.Left) + indentBetweenItems - scrollOffset;
            foreach (var g in Groups)
            {
                if (!g.Visible) continue;
                foreach (var item in g.Items)
                {
                    if (!item.Visible) continue;
                    bool wide = item.ItemSize == TileItemSize.Wide || item.ItemSize == TileItemSize.Large;
                    int w = wide ? wideTileWidth : itemSize;
                    Rectangle r = vertical
                        ? new Rectangle(indentBetweenItems, pos, Math.Max(itemSize, ClientSize.Width - 2 * indentBetweenItems), itemSize)
                        : new Rectangle(pos, indentBetweenItems, w, Math.Max(1, Math.Min(itemSize, ClientSize.Height - 2 * indentBetweenItems)));
                    layout.Add(new KeyValuePair<Rectangle, TileItem>(r, item));
                    pos += (vertical ? r.Height : r.Width) + indentBetweenItems;
                }
                pos += indentBetweenGroups;
            }
            if (IsHandleCreated && !InvokeRequired) Invalidate();
        }

        protected override void OnResize(EventArgs e) { base.OnResize(e); Relayout(); }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            if (ScrollMode == TileControlScrollMode.None) return;
            scrollOffset = Math.Max(0, scrollOffset - e.Delta / 4);
            Relayout();
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            foreach (var kv in layout)
                if (kv.Key.Contains(e.Location) && kv.Value.Enabled) { OnTileClick(kv.Value); break; }
        }

        internal void OnTileClick(TileItem item)
        {
            if (AllowSelectedItem && SelectedItem != item)
            {
                SelectedItem = item;
                SelectedItemChanged?.Invoke(this, new TileItemEventArgs(item));
                Invalidate();
            }
            item.RaiseItemClick();
            ItemClick?.Invoke(this, new TileItemEventArgs(item));
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var g = e.Graphics;
            foreach (var kv in layout)
            {
                var r = kv.Key;
                var item = kv.Value;
                Color back = !item.AppearanceItem.BackColor.IsEmpty ? item.AppearanceItem.BackColor
                    : !AppearanceItem.BackColor.IsEmpty ? AppearanceItem.BackColor : Color.FromArgb(64, 64, 64);
                Color fore = !item.AppearanceItem.ForeColor.IsEmpty ? item.AppearanceItem.ForeColor
                    : !AppearanceItem.ForeColor.IsEmpty ? AppearanceItem.ForeColor : Color.White;
                if (!item.Enabled) fore = Color.Gray;
                using (var b = new SolidBrush(back)) g.FillRectangle(b, r);
                if (item.Checked || (AllowSelectedItem && SelectedItem == item))
                    using (var pen = new Pen(SelectionColor, 3)) g.DrawRectangle(pen, r.X + 1, r.Y + 1, r.Width - 3, r.Height - 3);
                var inner = new Rectangle(r.X + ItemPadding.Left, r.Y + ItemPadding.Top, Math.Max(0, r.Width - ItemPadding.Horizontal), Math.Max(0, r.Height - ItemPadding.Vertical));
                int y = inner.Y;
                Image img = item.ImageOptions.Image;
                int textX = inner.X;
                if (img != null)
                {
                    int s = Math.Min(inner.Height, img.Height);
                    g.DrawImage(img, new Rectangle(inner.X, inner.Y + (inner.Height - s) / 2, s * img.Width / Math.Max(1, img.Height), s));
                    textX += s * img.Width / Math.Max(1, img.Height) + 4;
                }
                for (int i = 0; i < item.Elements.Count; i++)
                {
                    var el = item.Elements[i];
                    if (el.Image != null) g.DrawImage(el.Image, inner.Right - el.Image.Width, inner.Y);
                    if (string.IsNullOrEmpty(el.Text)) continue;
                    Font f = el.Appearance.Font ?? (i == 0 ? new Font(Font, FontStyle.Bold) : Font);
                    var tr = new Rectangle(textX, y, Math.Max(0, inner.Right - textX), Math.Max(0, inner.Bottom - y));
                    TextRenderer.DrawText(g, el.Text, f, tr, el.Appearance.ForeColor.IsEmpty ? fore : el.Appearance.ForeColor, TextFormatFlags.Left | TextFormatFlags.Top | TextFormatFlags.EndEllipsis);
                    y += TextRenderer.MeasureText(el.Text, f).Height;
                }
            }
        }
    }

    public class NavigationPageBase : Panel
    {
        public string Caption { get; set; }
        public string PageText { get; set; }
        public ImageOptions ImageOptions { get; } = new ImageOptions();
    }

    public class NavigationPage : NavigationPageBase
    {
        public NavigationPage() { Dock = DockStyle.Fill; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
    }

    public class NavigationPageCollection : Collection<NavigationPageBase>
    {
        private readonly NavigationFrame owner;
        internal NavigationPageCollection(NavigationFrame owner) { this.owner = owner; }
        public void AddRange(params NavigationPageBase[] pages) { foreach (var p in pages) if (!Contains(p)) Add(p); }
        protected override void InsertItem(int index, NavigationPageBase item) { base.InsertItem(index, item); owner.PageAdded(item); }
        protected override void RemoveItem(int index) { var p = this[index]; base.RemoveItem(index); owner.PageRemoved(p); }
    }

    public class SelectedPageChangedEventArgs : EventArgs
    {
        public SelectedPageChangedEventArgs(NavigationPageBase oldPage, NavigationPageBase page) { OldPage = oldPage; Page = page; }
        public NavigationPageBase OldPage { get; }
        public NavigationPageBase Page { get; }
    }
    public delegate void SelectedPageChangedEventHandler(object sender, SelectedPageChangedEventArgs e);

    /// <summary>Shows one of its Pages at a time.</summary>
    public class NavigationFrame : Panel, ISupportInitialize
    {
        private NavigationPageBase selected;
        public NavigationFrame() { Pages = new NavigationPageCollection(this); }
        public NavigationPageCollection Pages { get; }
        public DefaultBoolean AllowTransitionAnimation { get; set; }
        public Animation.Transition TransitionType { get; set; }
        public event SelectedPageChangedEventHandler SelectedPageChanged;

        public NavigationPageBase SelectedPage
        {
            get => selected;
            set
            {
                if (value == selected) return;
                if (value != null && !Pages.Contains(value)) Pages.Add(value);
                var old = selected;
                selected = value;
                foreach (var p in Pages) p.Visible = p == selected;
                selected?.BringToFront();
                SelectedPageChanged?.Invoke(this, new SelectedPageChangedEventArgs(old, selected));
            }
        }

        public int SelectedPageIndex
        {
            get => selected == null ? -1 : Pages.IndexOf(selected);
            set { if (value >= 0 && value < Pages.Count) SelectedPage = Pages[value]; }
        }

        internal void PageAdded(NavigationPageBase p)
        {
            if (!Controls.Contains(p)) Controls.Add(p);
            p.Dock = DockStyle.Fill;
            if (selected == null) SelectedPage = p; else p.Visible = false;
        }

        internal void PageRemoved(NavigationPageBase p)
        {
            Controls.Remove(p);
            if (p == selected) { selected = null; if (Pages.Count > 0) SelectedPage = Pages[0]; }
        }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is NavigationPageBase p && !Pages.Contains(p)) Pages.Add(p);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.XtraBars
{
    public enum BarItemVisibility { Always, Never, OnlyInCustomizing, OnlyInRuntime }

    public class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItem item, BarItemLink link) { Item = item; Link = link; }
        public BarItem Item { get; }
        public BarItemLink Link { get; }
    }
    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    public class BarItemImageOptions : ImageOptions
    {
        public Image LargeImage { get; set; }
    }

    /// <summary>A command shown as a menu entry; ItemClick follows a click.</summary>
    public class BarItem : Component
    {
        public string Caption { get; set; } = "";
        public string Name { get; set; }
        public int Id { get; set; }
        public bool Enabled { get; set; } = true;
        public object Tag { get; set; }
        public string Hint { get; set; }
        public BarItemVisibility Visibility { get; set; }
        public BarManager Manager { get; set; }
        public BarItemImageOptions ImageOptions { get; } = new BarItemImageOptions();
        public event ItemClickEventHandler ItemClick;
        public void PerformClick() => ItemClick?.Invoke(this, new ItemClickEventArgs(this, null));
    }

    public class BarButtonItem : BarItem
    {
        public BarButtonItem() { }
        public BarButtonItem(BarManager manager, string caption) { Manager = manager; Caption = caption; manager?.Items.Add(this); }
    }

    public class BarItemLink
    {
        public BarItemLink(BarItem item, bool beginGroup) { Item = item; BeginGroup = beginGroup; }
        public BarItem Item { get; }
        public bool BeginGroup { get; set; }
    }

    public class BarItemLinkCollection : Collection<BarItemLink>
    {
        public BarItemLink Add(BarItem item) { var l = new BarItemLink(item, false); Add(l); return l; }
        public BarItemLink Add(BarItem item, bool beginGroup) { var l = new BarItemLink(item, beginGroup); Add(l); return l; }
    }

    public class LinkPersistInfo
    {
        public LinkPersistInfo(BarItem item) : this(item, false) { }
        public LinkPersistInfo(BarItem item, bool beginGroup) { Item = item; BeginGroup = beginGroup; }
        public BarItem Item { get; }
        public bool BeginGroup { get; }
    }

    public class LinksInfo : List<LinkPersistInfo>
    {
        internal PopupMenu Owner;
        public new void AddRange(IEnumerable<LinkPersistInfo> infos) { foreach (var i in infos) Add(i); }
        public new void Add(LinkPersistInfo info) { base.Add(info); Owner?.ItemLinks.Add(info.Item, info.BeginGroup); }
    }

    public class BarItems : Collection<BarItem>
    {
        public void AddRange(params BarItem[] items) { foreach (var i in items) Add(i); }
    }

    /// <summary>Holds the bar items of a form; it draws no bars itself.</summary>
    public class BarManager : Component, ISupportInitialize
    {
        public BarManager() { }
        public BarManager(IContainer container) { container?.Add(this); }
        public Control Form { get; set; }
        public BarItems Items { get; } = new BarItems();
        public List<BarDockControl> DockControls { get; } = new List<BarDockControl>();
        public int MaxItemId { get; set; }
        public object Images { get; set; }
        public bool AllowCustomization { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class BarDockControl : Control
    {
        public BarDockControl() { Size = Size.Empty; }
        public BarManager Manager { get; set; }
    }

    /// <summary>A popup menu of bar items shown as a ContextMenuStrip.</summary>
    public class PopupMenu : Component
    {
        public PopupMenu() { LinksPersistInfo = new LinksInfo { Owner = this }; }
        public PopupMenu(IContainer container) : this() { container?.Add(this); }
        public PopupMenu(BarManager manager) : this() { Manager = manager; }
        public string Name { get; set; }
        public BarManager Manager { get; set; }
        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection();
        public LinksInfo LinksPersistInfo { get; }
        public event CancelEventHandler BeforePopup;
        public event EventHandler CloseUp;

        public BarItemLink AddItem(BarItem item) => ItemLinks.Add(item);
        public void AddItems(BarItem[] items) { foreach (var i in items) ItemLinks.Add(i); }

        public void ShowPopup(Point screenPoint)
        {
            var c = new CancelEventArgs();
            BeforePopup?.Invoke(this, c);
            if (c.Cancel) return;
            var strip = new ContextMenuStrip();
            foreach (var link in ItemLinks)
            {
                if (link.Item.Visibility == BarItemVisibility.Never) continue;
                if (link.BeginGroup && strip.Items.Count > 0) strip.Items.Add(new ToolStripSeparator());
                var item = link.Item;
                var mi = new ToolStripMenuItem(item.Caption, item.ImageOptions.Image) { Enabled = item.Enabled };
                mi.Click += (s, e) => item.PerformClick();
                strip.Items.Add(mi);
            }
            strip.Closed += (s, e) => { CloseUp?.Invoke(this, EventArgs.Empty); strip.BeginInvoke(new Action(strip.Dispose)); };
            strip.Show(screenPoint);
        }
    }

    /// <summary>Gives a form the DevExpress frame; the stand-in keeps the form's own frame.</summary>
    public class FormAssistant : Component
    {
        public FormAssistant() { }
        public FormAssistant(IContainer container) { container?.Add(this); }
        public Control ParentControl { get; set; }
    }
}

namespace DevExpress.XtraBars.Ribbon
{
    /// <summary>A gallery host; its GalleryControlClient holds the gallery's area.</summary>
    public class GalleryControl : Control, ISupportInitialize
    {
        public GalleryControl() { Size = new Size(200, 150); }
        public GalleryControlClient GalleryControlClient { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is GalleryControlClient c) { GalleryControlClient = c; c.Dock = DockStyle.Fill; }
        }
    }

    public class GalleryControlClient : Control
    {
        public GalleryControl GalleryControl { get; set; }
    }
}

namespace DevExpress.XtraWaitForm
{
    /// <summary>A wait indicator showing Caption and Description beside a busy mark.</summary>
    public class ProgressPanel : Control
    {
        private string caption = "Please Wait", description = "Loading ...";
        private bool showCaption = true, showDescription = true;

        public ProgressPanel()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint, true);
            Size = new Size(246, 66);
            AppearanceCaption.Changed += (s, e) => Repaint();
            AppearanceDescription.Changed += (s, e) => Repaint();
        }

        public string Caption { get => caption; set { caption = value ?? ""; Repaint(); } }
        public string Description { get => description; set { description = value ?? ""; Repaint(); } }
        public bool ShowCaption { get => showCaption; set { showCaption = value; Repaint(); } }
        public bool ShowDescription { get => showDescription; set { showDescription = value; Repaint(); } }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceCaption { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDescription { get; } = new AppearanceObject();
        public int BarAnimationElementThickness { get; set; } = 5;
        public int AnimationToTextDistance { get; set; } = 8;
        public int ImageHorzOffset { get; set; }

        private void Repaint()
        {
            if (!IsHandleCreated) return;
            if (InvokeRequired) BeginInvoke(new Action(Invalidate)); else Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var g = e.Graphics;
            int d = Math.Min(32, Height - 8), x = 8, y = (Height - d) / 2;
            using (var pen = new Pen(Color.FromArgb(0, 120, 215), Math.Max(2, BarAnimationElementThickness)))
                g.DrawArc(pen, x, y, d, d, 0, 270);
            int tx = x + d + AnimationToTextDistance;
            var capFont = AppearanceCaption.Font ?? new Font(Font.FontFamily, Font.Size + 2, FontStyle.Regular);
            var descFont = AppearanceDescription.Font ?? Font;
            int capH = showCaption ? TextRenderer.MeasureText("Ag", capFont).Height : 0;
            int descH = showDescription ? TextRenderer.MeasureText("Ag", descFont).Height : 0;
            int ty = (Height - capH - descH) / 2;
            var flags = TextFormatFlags.Left | TextFormatFlags.EndEllipsis | TextFormatFlags.SingleLine;
            if (showCaption)
                TextRenderer.DrawText(g, caption, capFont, new Rectangle(tx, ty, Math.Max(0, Width - tx), capH),
                    AppearanceCaption.ForeColor.IsEmpty ? ForeColor : AppearanceCaption.ForeColor, flags);
            if (showDescription)
                TextRenderer.DrawText(g, description, descFont, new Rectangle(tx, ty + capH, Math.Max(0, Width - tx), descH),
                    AppearanceDescription.ForeColor.IsEmpty ? ForeColor : AppearanceDescription.ForeColor, flags);
        }
    }
}
