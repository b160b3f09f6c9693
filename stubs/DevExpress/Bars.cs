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

    public class TileItemElement
    {
        private string text = "";
        internal TileItem Owner;
        public string Text { get => text; set { text = value ?? ""; Owner?.Changed(); } }
    }

    public class TileItemElementCollection : Collection<TileItemElement>
    {
        private readonly TileItem owner;
        public TileItemElementCollection(TileItem owner) { this.owner = owner; }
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
        private bool isChecked;
        private TileItemSize itemSize;
        internal TileGroup Group;
        public TileItem() { Elements = new TileItemElementCollection(this); }
        public TileItemElementCollection Elements { get; }
        public string Name { get; set; }
        public object Tag { get; set; }
        public bool Checked { get => isChecked; set { isChecked = value; Changed(); } }
        public TileItemSize ItemSize { get => itemSize; set { itemSize = value; Changed(); } }
        internal void Changed() => Group?.Owner?.Relayout();
        public void PerformItemClick() => Group?.Owner?.OnTileClick(this);
    }

    public class TileItemCollection : Collection<TileItem>
    {
        private readonly TileGroup group;
        public TileItemCollection(TileGroup group) { this.group = group; }
        protected override void InsertItem(int index, TileItem item) { item.Group = group; base.InsertItem(index, item); group.Owner?.Relayout(); }
        protected override void RemoveItem(int index) { this[index].Group = null; base.RemoveItem(index); group.Owner?.Relayout(); }
    }

    public class TileGroup : Component
    {
        internal XtraBars.Navigation.TileBar Owner;
        public TileGroup() { Items = new TileItemCollection(this); }
        public TileItemCollection Items { get; }
        public string Name { get; set; }
    }

    public class TileGroupCollection : Collection<TileGroup>
    {
        private readonly XtraBars.Navigation.TileBar owner;
        internal TileGroupCollection(XtraBars.Navigation.TileBar owner) { this.owner = owner; }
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
        public new TileBarItemSize ItemSize { get => (TileBarItemSize)base.ItemSize; set => base.ItemSize = (TileItemSize)value; }
    }

    public enum TileBarItemSize { Default = 0, Small = 1, Medium = 2, Wide = 3, Large = 4 }

    /// <summary>A bar of clickable tiles (across, or down when Orientation is Vertical); a checked tile is framed.</summary>
    public class TileBar : Control, ISupportInitialize
    {
        private const int TilePadding = 8;
        private readonly List<KeyValuePair<Rectangle, TileItem>> layout = new List<KeyValuePair<Rectangle, TileItem>>();
        private int itemSize = 60, wideTileWidth = 180, indentBetweenItems = 8;
        private Orientation orientation = Orientation.Horizontal;
        private int scrollOffset;
        private Font boldFont;

        public TileBar()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint, true);
            Groups = new TileGroupCollection(this);
            Size = new Size(400, 100);
        }

        public TileGroupCollection Groups { get; }
        public int ItemSize { get => itemSize; set { itemSize = value; Relayout(); } }
        public int WideTileWidth { get => wideTileWidth; set { wideTileWidth = value; Relayout(); } }
        public int IndentBetweenItems { get => indentBetweenItems; set { indentBetweenItems = value; Relayout(); } }
        public Orientation Orientation { get => orientation; set { orientation = value; Relayout(); } }
        /// <summary>None keeps the tiles still; any other mode scrolls them with the mouse wheel.</summary>
        public TileControlScrollMode ScrollMode { get; set; }
        public event TileItemClickEventHandler ItemClick;

        public void BeginInit() { }
        public void EndInit() => Relayout();

        internal void Relayout()
        {
            layout.Clear();
            bool vertical = orientation == Orientation.Vertical;
            int pos = indentBetweenItems - scrollOffset;
            foreach (var g in Groups)
            {
                foreach (var item in g.Items)
                {
                    int w = item.ItemSize == TileItemSize.Wide || item.ItemSize == TileItemSize.Large ? wideTileWidth : itemSize;
                    Rectangle r = vertical
                        ? new Rectangle(indentBetweenItems, pos, Math.Max(itemSize, ClientSize.Width - 2 * indentBetweenItems), itemSize)
                        : new Rectangle(pos, indentBetweenItems, w, Math.Max(1, Math.Min(itemSize, ClientSize.Height - 2 * indentBetweenItems)));
                    layout.Add(new KeyValuePair<Rectangle, TileItem>(r, item));
                    pos += (vertical ? r.Height : r.Width) + indentBetweenItems;
                }
                pos += 2 * indentBetweenItems;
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
                if (kv.Key.Contains(e.Location)) { OnTileClick(kv.Value); break; }
        }

        internal void OnTileClick(TileItem item) => ItemClick?.Invoke(this, new TileItemEventArgs(item));

        protected override void OnFontChanged(EventArgs e) { base.OnFontChanged(e); boldFont?.Dispose(); boldFont = null; }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var g = e.Graphics;
            if (boldFont == null) boldFont = new Font(Font, FontStyle.Bold);
            foreach (var kv in layout)
            {
                var r = kv.Key;
                using (var b = new SolidBrush(Color.FromArgb(64, 64, 64))) g.FillRectangle(b, r);
                if (kv.Value.Checked)
                    using (var pen = new Pen(Color.FromArgb(0, 120, 215), 3)) g.DrawRectangle(pen, r.X + 1, r.Y + 1, r.Width - 3, r.Height - 3);
                int y = r.Y + TilePadding;
                var elements = kv.Value.Elements;
                for (int i = 0; i < elements.Count; i++)
                {
                    if (string.IsNullOrEmpty(elements[i].Text)) continue;
                    Font f = i == 0 ? boldFont : Font;
                    var tr = new Rectangle(r.X + TilePadding, y, Math.Max(0, r.Width - 2 * TilePadding), Math.Max(0, r.Bottom - TilePadding - y));
                    TextRenderer.DrawText(g, elements[i].Text, f, tr, Color.White, TextFormatFlags.Left | TextFormatFlags.Top | TextFormatFlags.EndEllipsis);
                    y += TextRenderer.MeasureText(elements[i].Text, f).Height;
                }
            }
        }
    }

    public class NavigationPageBase : Panel
    {
        public string Caption { get; set; }
    }

    public class NavigationPage : NavigationPageBase
    {
        public NavigationPage() { Dock = DockStyle.Fill; }
    }

    public class NavigationPageCollection : Collection<NavigationPageBase>
    {
        private readonly NavigationFrame owner;
        internal NavigationPageCollection(NavigationFrame owner) { this.owner = owner; }
        public void AddRange(params NavigationPageBase[] pages) { foreach (var p in pages) if (!Contains(p)) Add(p); }
        protected override void InsertItem(int index, NavigationPageBase item) { base.InsertItem(index, item); owner.PageAdded(item); }
        protected override void RemoveItem(int index) { var p = this[index]; base.RemoveItem(index); owner.PageRemoved(p); }
    }

    /// <summary>Shows one of its Pages at a time.</summary>
    public class NavigationFrame : Panel, ISupportInitialize
    {
        private NavigationPageBase selected;
        public NavigationFrame() { Pages = new NavigationPageCollection(this); }
        public NavigationPageCollection Pages { get; }

        public NavigationPageBase SelectedPage
        {
            get => selected;
            set
            {
                // This switches pages at once by toggling Visible. A DevExpress NavigationFrame
                // can animate the change between pages, and this stub has no transition at all.
                if (value == selected) return;
                if (value != null && !Pages.Contains(value)) Pages.Add(value);
                selected = value;
                foreach (var p in Pages) p.Visible = p == selected;
                selected?.BringToFront();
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
    public class ItemClickEventArgs : EventArgs { }
    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    /// <summary>A command shown as a menu entry; ItemClick follows a click.</summary>
    public class BarItem : Component
    {
        public string Caption { get; set; } = "";
        public string Name { get; set; }
        public int Id { get; set; }
        public BarManager Manager { get; set; }
        public event ItemClickEventHandler ItemClick;
        public void PerformClick() => ItemClick?.Invoke(this, new ItemClickEventArgs());
    }

    public class BarButtonItem : BarItem { }

    public class BarItemLink
    {
        public BarItemLink(BarItem item) { Item = item; }
        public BarItem Item { get; }
    }

    public class BarItemLinkCollection : Collection<BarItemLink>
    {
        public BarItemLink Add(BarItem item) { var l = new BarItemLink(item); Add(l); return l; }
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
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class BarDockControl : Control
    {
        /// <summary>
        /// This stub stays zero-sized and holds nothing. In DevExpress, these dock controls take up
        /// the form's edges and host the bars docked there.
        /// </summary>
        public BarDockControl() { Size = Size.Empty; }
    }

    /// <summary>A popup menu of bar items, shown as a ContextMenuStrip.</summary>
    public class PopupMenu : Component
    {
        public PopupMenu() { }
        public PopupMenu(IContainer container) { container?.Add(this); }
        public string Name { get; set; }
        public BarManager Manager { get; set; }
        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection();

        /// <summary>
        /// This builds a plain WinForms ContextMenuStrip from the item captions alone, each time
        /// the menu is shown. DevExpress draws its own popup menu instead.
        /// </summary>
        public void ShowPopup(Point screenPoint)
        {
            var strip = new ContextMenuStrip();
            foreach (var link in ItemLinks)
            {
                var item = link.Item;
                var mi = new ToolStripMenuItem(item.Caption);
                mi.Click += (s, e) => item.PerformClick();
                strip.Items.Add(mi);
            }
            strip.Closed += (s, e) => strip.BeginInvoke(new Action(strip.Dispose));
            strip.Show(screenPoint);
        }
    }

    /// <summary>Gives a form the DevExpress frame; the stand-in keeps the form's own frame.</summary>
    public class FormAssistant : Component
    {
        public FormAssistant() { }
        public FormAssistant(IContainer container) { container?.Add(this); }
    }
}

namespace DevExpress.XtraBars.Ribbon
{
    /// <summary>A gallery host; its GalleryControlClient holds the gallery's area.</summary>
    public partial class GalleryControl : Control, ISupportInitialize
    {
        public GalleryControl() { Size = new Size(200, 150); Gallery = new GalleryControlGallery(this); }
        public void BeginInit() { }
        public void EndInit() { }
        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is GalleryControlClient c) c.Dock = DockStyle.Fill;
        }
    }

    public class GalleryControlClient : Control { }
}

namespace DevExpress.XtraWaitForm
{
    /// <summary>A wait indicator showing Caption and Description beside a busy mark.</summary>
    public class ProgressPanel : Control
    {
        private string caption = "Please Wait", description = "Loading ...";
        private Font captionFont;

        public ProgressPanel()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint, true);
            Size = new Size(246, 66);
            AppearanceCaption.Changed += (s, e) => Repaint();
        }

        public string Caption { get => caption; set { caption = value ?? ""; Repaint(); } }
        public string Description { get => description; set { description = value ?? ""; Repaint(); } }
        public AppearanceObject AppearanceCaption { get; } = new AppearanceObject();
        public int BarAnimationElementThickness { get; set; } = 5;

        private void Repaint()
        {
            if (!IsHandleCreated) return;
            if (InvokeRequired) BeginInvoke(new Action(Invalidate)); else Invalidate();
        }

        protected override void OnFontChanged(EventArgs e) { base.OnFontChanged(e); captionFont?.Dispose(); captionFont = null; }

        /// <summary>
        /// This draws a still three-quarter arc, and nothing repaints it over time. The DevExpress
        /// ProgressPanel animates its wait indicator.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var g = e.Graphics;
            int d = Math.Min(32, Height - 8), x = 8, y = (Height - d) / 2;
            using (var pen = new Pen(Color.FromArgb(0, 120, 215), Math.Max(2, BarAnimationElementThickness)))
                g.DrawArc(pen, x, y, d, d, 0, 270);
            int tx = x + d + 8;
            if (captionFont == null) captionFont = new Font(Font.FontFamily, Font.Size + 2);
            var capFont = captionFont;
            int capH = TextRenderer.MeasureText("Ag", capFont).Height, descH = TextRenderer.MeasureText("Ag", Font).Height;
            int ty = (Height - capH - descH) / 2;
            var flags = TextFormatFlags.Left | TextFormatFlags.EndEllipsis | TextFormatFlags.SingleLine;
            TextRenderer.DrawText(g, caption, capFont, new Rectangle(tx, ty, Math.Max(0, Width - tx), capH),
                AppearanceCaption.ForeColor.IsEmpty ? ForeColor : AppearanceCaption.ForeColor, flags);
            TextRenderer.DrawText(g, description, Font, new Rectangle(tx, ty + capH, Math.Max(0, Width - tx), descH), ForeColor, flags);
        }
    }
}
