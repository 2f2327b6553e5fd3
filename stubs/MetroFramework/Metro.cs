// Stand-in for the MetroFramework control library: the Metro forms, controls and enums that 016_JustScan's
// designers and code use, as plain Windows Forms controls (members called there only).
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace MetroFramework
{
    public enum MetroLabelSize { Small, Medium, Tall }
    public enum MetroTileTextSize { Small, Medium, Tall }
    public enum MetroTileTextWeight { Light, Regular, Bold }
}

namespace MetroFramework.Drawing
{
    public enum MetroBorderStyle { None, FixedSingle }
}

namespace MetroFramework.Forms
{
    using MetroFramework.Drawing;

    /// <summary>A form with a flat border; Resizable decides whether the user can drag its size.</summary>
    public class MetroForm : Form
    {
        private bool resizable = true;
        private MetroBorderStyle borderStyle = MetroBorderStyle.None;

        public MetroForm() { ApplyBorder(); }

        public new MetroBorderStyle BorderStyle
        {
            get => borderStyle;
            set { borderStyle = value; ApplyBorder(); }
        }

        public bool Resizable
        {
            get => resizable;
            set { resizable = value; ApplyBorder(); }
        }

        /// <summary>
        /// Uses the standard Windows border, fixed single when not resizable, and BorderStyle is
        /// only stored; the real MetroForm has no Windows border and draws its own title bar and
        /// frame.
        /// </summary>
        private void ApplyBorder()
        {
            FormBorderStyle = resizable ? FormBorderStyle.Sizable : FormBorderStyle.FixedSingle;
        }
    }
}

namespace MetroFramework.Controls
{
    using MetroFramework.Drawing;

    public class MetroUserControl : UserControl
    {
        private MetroBorderStyle borderStyle = MetroBorderStyle.None;

        public new MetroBorderStyle BorderStyle
        {
            get => borderStyle;
            set { borderStyle = value; base.BorderStyle = value == MetroBorderStyle.FixedSingle ? System.Windows.Forms.BorderStyle.FixedSingle : System.Windows.Forms.BorderStyle.None; }
        }
    }

    public class MetroPanel : Panel
    {
        /// <summary>
        /// These scrollbar settings are only stored and the panel keeps the standard scrollbars;
        /// the real MetroPanel draws its own scrollbars with them.
        /// </summary>
        public bool HorizontalScrollbarBarColor { get; set; }
        public bool HorizontalScrollbarHighlightOnWheel { get; set; }
        public int HorizontalScrollbarSize { get; set; }
        public bool VerticalScrollbarBarColor { get; set; }
        public bool VerticalScrollbarHighlightOnWheel { get; set; }
        public int VerticalScrollbarSize { get; set; }
    }

    public class MetroLabel : Label
    {
        private MetroLabelSize fontSize = MetroLabelSize.Medium;

        public MetroLabel() { ApplyFont(); }

        public MetroLabelSize FontSize
        {
            get => fontSize;
            set { fontSize = value; ApplyFont(); }
        }

        private void ApplyFont()
        {
            Font = new Font(FontFamily.GenericSansSerif, fontSize == MetroLabelSize.Small ? 8f : fontSize == MetroLabelSize.Tall ? 14f : 10f);
        }
    }

    public class MetroComboBox : ComboBox
    {
        public MetroComboBox() { DropDownStyle = ComboBoxStyle.DropDownList; }
    }

    /// <summary>A flat tile button that shows its text and, with UseTileImage, its image.</summary>
    public class MetroTile : Button
    {
        private Image tileImage;
        private bool useTileImage;
        private MetroTileTextSize textSize = MetroTileTextSize.Medium;
        private MetroTileTextWeight textWeight = MetroTileTextWeight.Regular;

        public MetroTile()
        {
            FlatStyle = FlatStyle.Flat;
            BackColor = Color.FromArgb(0, 174, 219);
            TextAlign = ContentAlignment.BottomLeft;
            ImageAlign = ContentAlignment.MiddleCenter;
        }

        public Image TileImage { get => tileImage; set { tileImage = value; ApplyImage(); } }
        public bool UseTileImage { get => useTileImage; set { useTileImage = value; ApplyImage(); } }
        public MetroTileTextSize TileTextFontSize { get => textSize; set { textSize = value; ApplyFont(); } }
        public MetroTileTextWeight TileTextFontWeight { get => textWeight; set { textWeight = value; ApplyFont(); } }

        private void ApplyImage() { Image = useTileImage ? tileImage : null; }

        private void ApplyFont()
        {
            float size = textSize == MetroTileTextSize.Small ? 8f : textSize == MetroTileTextSize.Tall ? 14f : 10f;
            Font = new Font(FontFamily.GenericSansSerif, size, textWeight == MetroTileTextWeight.Bold ? FontStyle.Bold : FontStyle.Regular);
        }
    }

    /// <summary>An on/off switch drawn as a track with a knob; DisplayStatus adds "On"/"Off" beside it.</summary>
    public class MetroToggle : CheckBox
    {
        private bool displayStatus = true;

        public MetroToggle() { SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true); }

        public bool DisplayStatus { get => displayStatus; set { displayStatus = value; Invalidate(); } }

        protected override void OnPaint(PaintEventArgs e)
        {
            var g = e.Graphics;
            g.Clear(Parent?.BackColor ?? SystemColors.Control);
            int w = displayStatus ? Math.Min(50, Width / 2) : Width - 1, h = Height - 1;
            using (var track = new SolidBrush(Checked ? Color.FromArgb(0, 174, 219) : Color.Silver)) g.FillRectangle(track, 0, 0, w, h);
            g.FillRectangle(Brushes.DimGray, Checked ? w - 10 : 0, 0, 10, h);
            if (displayStatus) TextRenderer.DrawText(g, Checked ? "On" : "Off", Font, new Rectangle(w + 4, 0, Width - w - 4, Height), ForeColor, TextFormatFlags.VerticalCenter);
        }

        protected override void OnCheckedChanged(System.EventArgs e) { Invalidate(); base.OnCheckedChanged(e); }
    }

    /// <summary>
    /// A plain ProgressBar with the system look, without the real control's own Metro drawing.
    /// </summary>
    public class MetroProgressBar : ProgressBar { }
}
