// Stand-in for Manina's ImageListView: a scrolling list of image-file thumbnails with a replaceable
// renderer and an item double-click event (members 016_JustScan calls only).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace Manina.Windows.Forms
{
    public enum CacheMode { OnDemand, Continuous }

    /// <summary>One image file in the list; its thumbnail is made when first drawn.</summary>
    public class ImageListViewItem
    {
        private Image thumbnail;
        private Size thumbnailFor;

        public ImageListViewItem(string fileName) { FileName = fileName; }

        public string FileName { get; }

        /// <summary>The file scaled to fit the size, or Nothing when the file can't be read.</summary>
        public Image GetThumbnail(Size size)
        {
            // The file is read and scaled on the painting thread the first time it is drawn,
            // whereas the real control makes thumbnails in the background.
            if (thumbnail != null && thumbnailFor == size) return thumbnail;
            try
            {
                using (var stream = new MemoryStream(File.ReadAllBytes(FileName)))
                using (var full = Image.FromStream(stream))
                {
                    float scale = Math.Min((float)size.Width / full.Width, (float)size.Height / full.Height);
                    var w = Math.Max(1, (int)(full.Width * scale)); var h = Math.Max(1, (int)(full.Height * scale));
                    thumbnail?.Dispose();
                    thumbnail = new Bitmap(full, w, h);
                    thumbnailFor = size;
                }
            }
            catch (Exception) { thumbnail = null; }
            return thumbnail;
        }
    }

    public class ImageListViewItemCollection
    {
        private readonly List<ImageListViewItem> items = new List<ImageListViewItem>();
        private readonly ImageListView owner;

        internal ImageListViewItemCollection(ImageListView owner) { this.owner = owner; }

        public int Count => items.Count;
        public ImageListViewItem this[int index] => items[index];
        public void Add(ImageListViewItem item) { items.Add(item); owner.ItemsChanged(); }
        public void Add(string fileName) { Add(new ImageListViewItem(fileName)); }
        public void Clear() { items.Clear(); owner.ItemsChanged(); }
        internal IEnumerable<ImageListViewItem> All => items;
    }

    public class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(ImageListViewItem item) { Item = item; }
        public ImageListViewItem Item { get; }
    }

    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    /// <summary>Draws the list's background and items; derive to change the look.</summary>
    public class ImageListViewRenderer
    {
        public ImageListView ImageListView { get; internal set; }

        public virtual void DrawBackground(Graphics g, Rectangle bounds)
        {
            g.Clear(ImageListView.BackColor);
        }

        public virtual void DrawItem(Graphics g, ImageListViewItem item, int index, Rectangle bounds)
        {
            var thumb = item.GetThumbnail(ImageListView.ThumbnailSize);
            if (thumb != null)
                g.DrawImage(thumb, bounds.X + (bounds.Width - thumb.Width) / 2, bounds.Y + (bounds.Height - thumb.Height) / 2, thumb.Width, thumb.Height);
        }
    }

    /// <summary>Thumbnails one per row, top to bottom; scrolls when they don't fit.</summary>
    public class ImageListView : ScrollableControl
    {
        private ImageListViewRenderer renderer;
        private BorderStyle borderStyle = BorderStyle.Fixed3D;

        public ImageListView()
        {
            Items = new ImageListViewItemCollection(this);
            DoubleBuffered = true;
            AutoScroll = true;
            BackColor = SystemColors.Window;
            SetRenderer(new ImageListViewRenderer());
        }

        public event ItemClickEventHandler ItemDoubleClick;

        public ImageListViewItemCollection Items { get; }
        public Size ThumbnailSize { get; set; } = new Size(96, 96);
        public BorderStyle BorderStyle { get => borderStyle; set { borderStyle = value; Invalidate(); } }
        /// <summary>
        /// These options are only stored and nothing here reads them, while the real ImageListView
        /// uses them to rotate thumbnails by orientation, draw check boxes and file icons, and
        /// choose how thumbnails are cached.
        /// </summary>
        public bool AutoRotateThumbnails { get; set; }
        public bool ShowCheckBoxes { get; set; }
        public bool ShowFileIcons { get; set; }
        public bool ShellIconFallback { get; set; }
        public bool ShellIconFromFileContent { get; set; }
        public CacheMode CacheMode { get; set; }

        public void SetRenderer(ImageListViewRenderer r)
        {
            renderer = r;
            renderer.ImageListView = this;
            Invalidate();
        }

        /// <summary>
        /// Items lie one per row across the whole client width, unlike the real control's default
        /// thumbnail view, which puts as many thumbnails in a row as fit.
        /// </summary>
        private int RowHeight => ThumbnailSize.Height + 8;

        /// <summary>The area of the item at the index, in scrolled client coordinates.</summary>
        public Rectangle GetItemBounds(int index) =>
            new Rectangle(0, index * RowHeight + AutoScrollPosition.Y, ClientSize.Width, RowHeight);

        internal void ItemsChanged()
        {
            AutoScrollMinSize = new Size(0, Items.Count * RowHeight);
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            renderer.DrawBackground(e.Graphics, ClientRectangle);
            int i = 0;
            foreach (var item in Items.All)
            {
                var bounds = GetItemBounds(i);
                if (bounds.IntersectsWith(e.ClipRectangle)) renderer.DrawItem(e.Graphics, item, i, bounds);
                i++;
            }
            if (borderStyle != BorderStyle.None) ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid);
            base.OnPaint(e);
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            int index = (e.Y - AutoScrollPosition.Y) / RowHeight;
            if (index >= 0 && index < Items.Count) ItemDoubleClick?.Invoke(this, new ItemClickEventArgs(Items[index]));
        }

        protected override void OnResize(EventArgs e) { base.OnResize(e); Invalidate(); }
    }
}
