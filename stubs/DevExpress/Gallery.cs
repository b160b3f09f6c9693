// Stand-in for the DevExpress controls (the gallery of DevExpress.XtraBars.Ribbon; not served by any registry):
// GalleryControl shows its groups' items as buttons; with a single-check mode one item stays checked.
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraBars.Ribbon.Gallery;

namespace DevExpress.XtraBars.Ribbon.Gallery
{
    public enum ItemCheckMode { None, Multiple, SingleCheck, SingleRadio, SingleCheckInGroup, SingleRadioInGroup }
}

namespace DevExpress.XtraBars.Ribbon
{
    public partial class GalleryControl
    {
        private readonly FlowLayoutPanel itemPanel = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoScroll = true };
        public GalleryControlGallery Gallery { get; }

        /// <summary>Shows the items as buttons (checked ones pressed); new items get a button.</summary>
        internal void ShowItems()
        {
            if (itemPanel.Parent == null) Controls.Add(itemPanel);
            var items = Gallery.Groups.SelectMany(g => g.Items).ToList();
            if (itemPanel.Controls.Count != items.Count)
            {
                itemPanel.Controls.Clear();
                foreach (var item in items)
                {
                    var b = new CheckBox { Appearance = Appearance.Button, AutoCheck = false, AutoSize = true, Tag = item };
                    b.Click += (s, e) => Gallery.OnItemClick(item);
                    itemPanel.Controls.Add(b);
                }
            }
            foreach (CheckBox b in itemPanel.Controls)
            {
                var item = (GalleryItem)b.Tag;
                b.Text = item.Caption;
                b.Checked = item.Checked;
            }
        }
    }

    /// <summary>
    /// GalleryItemEventArgs carries nothing in this stub, unlike DevExpress, whose event arguments
    /// give the changed Item and its Gallery, so a handler here can learn the item only by
    /// querying, for example with GetCheckedItem.
    /// </summary>
    public class GalleryItemEventArgs : EventArgs { }
    public delegate void GalleryItemEventHandler(object sender, GalleryItemEventArgs e);

    public class BaseGallery
    {
        public GalleryItemGroupCollection Groups { get; }
        public ItemCheckMode ItemCheckMode { get; set; }
        public event GalleryItemEventHandler ItemCheckedChanged;
        internal BaseGallery() { Groups = new GalleryItemGroupCollection(this); }

        public GalleryItem GetCheckedItem() => Groups.SelectMany(g => g.Items).FirstOrDefault(i => i.Checked);

        /// <summary>A click checks the item as ItemCheckMode says.</summary>
        internal void OnItemClick(GalleryItem item)
        {
            switch (ItemCheckMode)
            {
                case ItemCheckMode.None: break;
                case ItemCheckMode.Multiple: item.Checked = !item.Checked; break;
                case ItemCheckMode.SingleCheck:
                case ItemCheckMode.SingleCheckInGroup:
                    bool on = !item.Checked;
                    UncheckOthers(item);
                    item.Checked = on;
                    break;
                default:
                    UncheckOthers(item);
                    item.Checked = true;
                    break;
            }
            Changed();
        }

        private void UncheckOthers(GalleryItem item)
        {
            bool inGroup = ItemCheckMode == ItemCheckMode.SingleCheckInGroup || ItemCheckMode == ItemCheckMode.SingleRadioInGroup;
            foreach (var g in Groups)
                if (!inGroup || g.Items.Contains(item))
                    foreach (var other in g.Items) if (other != item) other.Checked = false;
        }

        internal void OnItemCheckedChanged(GalleryItem item) => ItemCheckedChanged?.Invoke(this, new GalleryItemEventArgs());
        internal virtual void Changed() { }
    }

    public class GalleryControlGallery : BaseGallery
    {
        private readonly GalleryControl owner;
        internal GalleryControlGallery(GalleryControl owner) { this.owner = owner; }
        internal override void Changed() => owner.ShowItems();
    }

    public class GalleryItemGroup
    {
        public GalleryItemGroup() { Items = new GalleryItemCollection(this); }
        public GalleryItemCollection Items { get; }
        internal BaseGallery Gallery;
    }

    public class GalleryItemGroupCollection : Collection<GalleryItemGroup>
    {
        private readonly BaseGallery gallery;
        internal GalleryItemGroupCollection(BaseGallery gallery) { this.gallery = gallery; }
        protected override void InsertItem(int index, GalleryItemGroup item) { item.Gallery = gallery; base.InsertItem(index, item); gallery.Changed(); }
    }

    public class GalleryItem
    {
        private bool isChecked;
        public GalleryItem() { }
        /// <summary>
        /// The image and description are dropped in this stub, so the buttons show only the
        /// caption, unlike DevExpress, where the item keeps Image and Description and the gallery
        /// draws the image.
        /// </summary>
        public GalleryItem(System.Drawing.Image image, string caption, string description) { Caption = caption; }
        public string Caption { get; set; }
        internal GalleryItemGroup Group;
        public bool Checked
        {
            get => isChecked;
            set
            {
                if (isChecked == value) return;
                isChecked = value;
                Group?.Gallery?.OnItemCheckedChanged(this);
                Group?.Gallery?.Changed();
            }
        }
    }

    public class GalleryItemCollection : Collection<GalleryItem>
    {
        private readonly GalleryItemGroup group;
        internal GalleryItemCollection(GalleryItemGroup group) { this.group = group; }
        protected override void InsertItem(int index, GalleryItem item) { item.Group = group; base.InsertItem(index, item); group.Gallery?.Changed(); }
    }
}
