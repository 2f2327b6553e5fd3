// Stand-in for Cyotek.Windows.Forms.ImageBox (a third-party control that no package registry
// serves), with the members that 018_TorriMex and 021_SceyeImageLibViewer use: a plain zoomable,
// scrollable picture control with rectangle selection, written from those callers.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Cyotek.Windows.Forms
{
    /// <summary>
    /// This stub has only None and Rectangle; Cyotek's enum also has Zoom.
    /// </summary>
    public enum ImageBoxSelectionMode { None, Rectangle }
    public enum ImageBoxGridDisplayMode { None, Client, Image }
    public enum ImageBoxSizeMode { Normal, Fit, Stretch }
    public enum ImageBoxBorderStyle { None, FixedSingle, FixedSingleDropShadow, FixedSingleGlowShadow }

    public class ImageBoxZoomEventArgs : EventArgs
    {
        public ImageBoxZoomEventArgs(int oldZoom, int newZoom) { OldZoom = oldZoom; NewZoom = newZoom; }
        public int OldZoom { get; }
        public int NewZoom { get; }
    }

    /// <summary>A control whose content scrolls; its scroll positions are read and set through
    /// HorizontalScroll and VerticalScroll (Value 0 = left/top).</summary>
    public class ScrollControl : ScrollableControl
    {
        public class ScrollProperties
        {
            private readonly ScrollControl m_owner;
            private readonly bool m_vertical;
            internal ScrollProperties(ScrollControl owner, bool vertical) { m_owner = owner; m_vertical = vertical; }
            public int Maximum => Math.Max(0, m_vertical ? m_owner.AutoScrollMinSize.Height - m_owner.ClientSize.Height
                                                        : m_owner.AutoScrollMinSize.Width - m_owner.ClientSize.Width);
            public int Value
            {
                get => m_vertical ? -m_owner.AutoScrollPosition.Y : -m_owner.AutoScrollPosition.X;
                set
                {
                    int v = Math.Max(0, Math.Min(Maximum, value));
                    Point p = m_owner.AutoScrollPosition;
                    m_owner.AutoScrollPosition = m_vertical ? new Point(-p.X, v) : new Point(v, -p.Y);
                    m_owner.Invalidate();
                }
            }
            public int SmallChange { get => m_vertical ? m_owner.m_smallV : m_owner.m_smallH; set { if (m_vertical) m_owner.m_smallV = value; else m_owner.m_smallH = value; } }
        }
        public class HScrollProperties : ScrollProperties { internal HScrollProperties(ScrollControl o) : base(o, false) { } }
        public class VScrollProperties : ScrollProperties { internal VScrollProperties(ScrollControl o) : base(o, true) { } }

        private int m_smallH = 10, m_smallV = 10;
        public new HScrollProperties HorizontalScroll => new HScrollProperties(this);
        public new VScrollProperties VerticalScroll => new VScrollProperties(this);

        public ScrollControl()
        {
            AutoScroll = true;
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer |
                     ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
        }
    }

    public class ImageBox : ScrollControl
    {
        private static readonly int[] s_zoomLevels = { 7, 10, 15, 20, 25, 30, 50, 70, 100, 150, 200, 300, 400, 500, 600, 700, 800, 1200, 1600, 2400, 3200 };
        private Image m_image;
        private int m_zoom = 100;
        private RectangleF m_selection;
        private PointF? m_dragStart;
        private Point m_panStart, m_panScroll;
        private ImageBoxSelectionMode m_selectionMode;
        private ImageBoxSizeMode m_sizeMode;
        private ImageBoxGridDisplayMode m_gridMode = ImageBoxGridDisplayMode.Client;
        private BorderStyle m_borderStyle = BorderStyle.Fixed3D;
        private ContentAlignment m_textAlign = ContentAlignment.MiddleCenter;

        public event EventHandler<ImageBoxZoomEventArgs> Zoomed;
        /// <summary>Raised when the mouse finished a rectangle selection.</summary>
        public event EventHandler Selected;

        public ImageBox()
        {
            BackColor = Color.White;
            AutoCenter = true;
            AllowZoom = true;
            SelectionColor = SystemColors.Highlight;
            GridColor = Color.Gainsboro;
            GridColorAlternate = Color.White;
            ImageBorderColor = SystemColors.ControlDark;
            InterpolationMode = InterpolationMode.NearestNeighbor;
        }

        public Image Image
        {
            get => m_image;
            set { m_image = value; UpdateScrollSize(); Invalidate(); }
        }

        public bool AutoCenter { get; set; }
        public bool AllowZoom { get; set; }
        public InterpolationMode InterpolationMode { get; set; }
        public Color SelectionColor { get; set; }
        public Color GridColor { get; set; }
        public Color GridColorAlternate { get; set; }
        public Color ImageBorderColor { get; set; }
        public ImageBoxBorderStyle ImageBorderStyle { get; set; }
        public ImageBoxGridDisplayMode GridDisplayMode { get => m_gridMode; set { m_gridMode = value; Invalidate(); } }
        public BorderStyle BorderStyle { get => m_borderStyle; set { m_borderStyle = value; Invalidate(); } }
        public ContentAlignment TextAlign { get => m_textAlign; set { m_textAlign = value; Invalidate(); } }
        public ImageBoxSizeMode SizeMode { get => m_sizeMode; set { m_sizeMode = value; UpdateScrollSize(); Invalidate(); } }
        public ImageBoxSelectionMode SelectionMode { get => m_selectionMode; set { m_selectionMode = value; m_dragStart = null; } }

        /// <summary>The selection in image pixels.</summary>
        public RectangleF SelectionRegion
        {
            get => m_selection;
            set { m_selection = value; Invalidate(); }
        }

        public void SelectNone() => SelectionRegion = RectangleF.Empty;

        /// <summary>Zoom in percent (100 = one screen pixel per image pixel). Changing it raises Zoomed
        /// and keeps the image point at the centre of the view in place.</summary>
        public int Zoom
        {
            get => m_zoom;
            set
            {
                int z = Math.Max(1, Math.Min(3500, value));
                if (z == m_zoom) return;
                int old = m_zoom;
                PointF centre = ClientToImage(new Point(ClientSize.Width / 2, ClientSize.Height / 2));
                m_zoom = z;
                UpdateScrollSize();
                AutoScrollPosition = new Point((int)(centre.X * z / 100f - ClientSize.Width / 2f), (int)(centre.Y * z / 100f - ClientSize.Height / 2f));
                Invalidate();
                Zoomed?.Invoke(this, new ImageBoxZoomEventArgs(old, z));
            }
        }

        public void ZoomToFit()
        {
            if (m_image == null) return;
            AutoScrollMinSize = Size.Empty;
            Size c = ClientSize;
            double f = Math.Min(c.Width / (double)m_image.Width, c.Height / (double)m_image.Height);
            Zoom = Math.Max(1, (int)(f * 100));
            UpdateScrollSize();
        }

        public void ZoomIn()
        {
            foreach (int z in s_zoomLevels) if (z > m_zoom) { Zoom = z; return; }
        }

        public void ZoomOut()
        {
            for (int i = s_zoomLevels.Length - 1; i >= 0; i--) if (s_zoomLevels[i] < m_zoom) { Zoom = s_zoomLevels[i]; return; }
        }

        private bool Scrolls => m_image != null && m_sizeMode == ImageBoxSizeMode.Normal;

        private void UpdateScrollSize()
        {
            AutoScrollMinSize = Scrolls ? new Size(m_image.Width * m_zoom / 100, m_image.Height * m_zoom / 100) : Size.Empty;
        }

        /// <summary>Where the image is drawn, in client coordinates.</summary>
        private RectangleF ImageViewPort()
        {
            if (m_image == null) return RectangleF.Empty;
            Size c = ClientSize;
            float w, h;
            if (m_sizeMode == ImageBoxSizeMode.Stretch) return new RectangleF(0, 0, c.Width, c.Height);
            if (m_sizeMode == ImageBoxSizeMode.Fit)
            {
                float f = Math.Min(c.Width / (float)m_image.Width, c.Height / (float)m_image.Height);
                w = m_image.Width * f; h = m_image.Height * f;
            }
            else { w = m_image.Width * m_zoom / 100f; h = m_image.Height * m_zoom / 100f; }
            float x = AutoScrollPosition.X, y = AutoScrollPosition.Y;
            if (AutoCenter || m_sizeMode == ImageBoxSizeMode.Fit)
            {
                if (w < c.Width) x = (c.Width - w) / 2;
                if (h < c.Height) y = (c.Height - h) / 2;
            }
            return new RectangleF(x, y, w, h);
        }

        private PointF ClientToImage(Point p)
        {
            RectangleF v = ImageViewPort();
            if (m_image == null || v.Width <= 0 || v.Height <= 0) return PointF.Empty;
            return new PointF((p.X - v.X) * m_image.Width / v.Width, (p.Y - v.Y) * m_image.Height / v.Height);
        }

        private PointF ClampToImage(PointF p) =>
            new PointF(Math.Max(0, Math.Min(m_image.Width, p.X)), Math.Max(0, Math.Min(m_image.Height, p.Y)));

        protected override bool IsInputKey(Keys keyData)
        {
            Keys k = keyData & Keys.KeyCode;
            return k == Keys.Up || k == Keys.Down || k == Keys.Left || k == Keys.Right || base.IsInputKey(keyData);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (!Focused) Focus();
            if (e.Button != MouseButtons.Left || m_image == null) return;
            if (m_selectionMode == ImageBoxSelectionMode.Rectangle)
            {
                m_dragStart = ClampToImage(ClientToImage(e.Location));
                SelectionRegion = new RectangleF(m_dragStart.Value, SizeF.Empty);
            }
            else { m_panStart = e.Location; m_panScroll = new Point(HorizontalScroll.Value, VerticalScroll.Value); }
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (e.Button != MouseButtons.Left || m_image == null) return;
            if (m_dragStart.HasValue)
            {
                PointF a = m_dragStart.Value, b = ClampToImage(ClientToImage(e.Location));
                SelectionRegion = RectangleF.FromLTRB(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Max(a.X, b.X), Math.Max(a.Y, b.Y));
            }
            else if (Scrolls)
            {
                HorizontalScroll.Value = m_panScroll.X - (e.X - m_panStart.X);
                VerticalScroll.Value = m_panScroll.Y - (e.Y - m_panStart.Y);
            }
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (!m_dragStart.HasValue) return;
            m_dragStart = null;
            Selected?.Invoke(this, EventArgs.Empty);
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            if (!AllowZoom || !Scrolls) { base.OnMouseWheel(e); return; }
            Point keep = AutoScrollPosition;
            base.OnMouseWheel(e);
            AutoScrollPosition = new Point(-keep.X, -keep.Y);
            if (e.Delta > 0) ZoomIn();
            else if (e.Delta < 0) ZoomOut();
        }

        protected override void OnScroll(ScrollEventArgs se) { base.OnScroll(se); Invalidate(); }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            g.Clear(BackColor);
            RectangleF v = ImageViewPort();
            if (m_gridMode != ImageBoxGridDisplayMode.None)
            {
                RectangleF area = m_gridMode == ImageBoxGridDisplayMode.Image ? v : (RectangleF)ClientRectangle;
                using (var b1 = new SolidBrush(GridColor))
                using (var b2 = new SolidBrush(GridColorAlternate))
                    for (float y = area.Top; y < area.Bottom; y += 8)
                        for (float x = area.Left; x < area.Right; x += 8)
                            g.FillRectangle(((int)((x - area.Left) / 8) + (int)((y - area.Top) / 8)) % 2 == 0 ? b1 : b2,
                                            x, y, Math.Min(8, area.Right - x), Math.Min(8, area.Bottom - y));
            }
            if (m_image != null)
            {
                if (ImageBorderStyle != ImageBoxBorderStyle.None)
                    using (var pen = new Pen(ImageBorderColor))
                        for (int i = 1; i <= (ImageBorderStyle == ImageBoxBorderStyle.FixedSingle ? 1 : 3); i++)
                            g.DrawRectangle(pen, v.X - i, v.Y - i, v.Width + 2 * i - 1, v.Height + 2 * i - 1);
                g.InterpolationMode = InterpolationMode;
                g.PixelOffsetMode = PixelOffsetMode.Half;
                g.DrawImage(m_image, v, new RectangleF(0, 0, m_image.Width, m_image.Height), GraphicsUnit.Pixel);
                if (!m_selection.IsEmpty)
                {
                    float fx = v.Width / m_image.Width, fy = v.Height / m_image.Height;
                    var r = new RectangleF(v.X + m_selection.X * fx, v.Y + m_selection.Y * fy, m_selection.Width * fx, m_selection.Height * fy);
                    using (var fill = new SolidBrush(Color.FromArgb(64, SelectionColor)))
                    using (var pen = new Pen(SelectionColor))
                    {
                        g.FillRectangle(fill, r);
                        g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height);
                    }
                }
            }
            if (!string.IsNullOrEmpty(Text))
                TextRenderer.DrawText(g, Text, Font, ClientRectangle, ForeColor, TextFlags(m_textAlign));
            if (m_borderStyle != BorderStyle.None)
                ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, m_borderStyle == BorderStyle.Fixed3D ? ButtonBorderStyle.Inset : ButtonBorderStyle.Solid);
            base.OnPaint(e);
        }

        private static TextFormatFlags TextFlags(ContentAlignment a)
        {
            TextFormatFlags f = TextFormatFlags.WordBreak;
            if ((a & (ContentAlignment.TopCenter | ContentAlignment.MiddleCenter | ContentAlignment.BottomCenter)) != 0) f |= TextFormatFlags.HorizontalCenter;
            if ((a & (ContentAlignment.TopRight | ContentAlignment.MiddleRight | ContentAlignment.BottomRight)) != 0) f |= TextFormatFlags.Right;
            if ((a & (ContentAlignment.MiddleLeft | ContentAlignment.MiddleCenter | ContentAlignment.MiddleRight)) != 0) f |= TextFormatFlags.VerticalCenter;
            if ((a & (ContentAlignment.BottomLeft | ContentAlignment.BottomCenter | ContentAlignment.BottomRight)) != 0) f |= TextFormatFlags.Bottom;
            return f;
        }

        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); Invalidate(); }
    }
}
