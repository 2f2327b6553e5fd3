/*
 * Tests that the coloured progress bar paints its state into a BackgroundImage bitmap that is
 * stretched over the control. A horizontal bar uses a 500×100 bitmap, with Value1 filling the top
 * half and Value2 the bottom half from the left. A vertical bar uses a 100×500 bitmap, with its
 * halves side by side and growing up from the bottom. The fill colour changes with the share of
 * Maximum, and values outside the range throw.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using SCColoredProgressBar40;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace SCColoredProgressBar40.Tests
{
    public class SCColoredProgressBarTests
    {
        static readonly Color Green = Color.FromArgb(0, 128, 0);

        /// <summary>
        /// Reads one pixel and drops its alpha, so it compares equal to a colour made with
        /// Color.FromArgb from three components.
        /// </summary>
        static Color At(SCColoredProgressBar bar, int x, int y)
        {
            Color c = ((Bitmap)bar.BackgroundImage).GetPixel(x, y);
            return Color.FromArgb(c.R, c.G, c.B);
        }

        /// <summary>
        /// Strips the name from a system colour such as BackColor, because Color equality also
        /// compares named-colour state.
        /// </summary>
        static Color Plain(Color c) => Color.FromArgb(c.R, c.G, c.B);

        [Fact]
        public void ValueFillsBothHalvesUpToItsShareInGreen()
        {
            var bar = new SCColoredProgressBar();
            bar.Value = 40;
            Assert.Equal(new Size(500, 100), bar.BackgroundImage.Size);
            Assert.Equal(ImageLayout.Stretch, bar.BackgroundImageLayout);
            // 40% of 500 px is 200 px, so x=150 lies inside the fill in both halves and x=250 lies
            // outside it. Setting Value sets both Value1 and Value2.
            Assert.Equal(Green, At(bar, 150, 25));
            Assert.Equal(Green, At(bar, 150, 75));
            Assert.Equal(Plain(bar.BackColor), At(bar, 250, 25));
            Assert.Equal(40, bar.Value1);
            Assert.Equal(40, bar.Value2);
        }

        [Fact]
        public void Value1AndValue2FillTheTopAndBottomHalvesYellowAbove50AndRedAtTheTop()
        {
            var bar = new SCColoredProgressBar { Value1 = 100 };
            bar.Value2 = 60;
            // Value1=100 fills the whole top half, and at x=450 (90%) the colour is pure red.
            Assert.Equal(Color.FromArgb(255, 0, 0), At(bar, 450, 25));
            // Value2=60 fills to x=300, so x=250 (50%) is yellowish and x=350 is unfilled.
            Color yellowish = At(bar, 250, 75);
            Assert.True(yellowish.R > 0 && yellowish.G > 128 && yellowish.B == 0, yellowish.ToString());
            Assert.Equal(Plain(bar.BackColor), At(bar, 350, 75));
        }

        [Fact]
        public void VerticalBarsGrowUpFromTheBottom()
        {
            var bar = new SCColoredProgressBar { OrientationVertical = true };
            bar.Value1 = 50;
            Assert.Equal(new Size(100, 500), bar.BackgroundImage.Size);
            // Value1=50 fills the left half from y=500 up to y=250. Value2 is still 0, so the
            // right half stays empty.
            Assert.Equal(Green, At(bar, 25, 400));
            Assert.Equal(Plain(bar.BackColor), At(bar, 25, 100));
            Assert.Equal(Plain(bar.BackColor), At(bar, 75, 400));
        }

        [Fact]
        public void TheShareIsTakenOfMaximumAndAValueBeyondItThrows()
        {
            var bar = new SCColoredProgressBar { Maximum = 200 };
            bar.Value = 100;
            // With Maximum at 200, a Value of 100 is 50%, so the fill ends at x=250.
            Assert.Equal(Green, At(bar, 240, 25));
            Assert.Equal(Plain(bar.BackColor), At(bar, 260, 25));
            Assert.Throws<ArgumentOutOfRangeException>(() => bar.Value = 250);
            Assert.Throws<ArgumentOutOfRangeException>(() => bar.Value2 = -10);
        }
    }
}
