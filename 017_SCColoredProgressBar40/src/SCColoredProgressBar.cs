/*
 * Draws a two-track bar whose colour runs from green through yellow to red, into an off-screen
 * bitmap that is cloned into the control's stretched BackgroundImage. The constructor builds a
 * 101-entry colour table and overlays a transparent label. Each Value setter stores its number and
 * calls UpdateUI, which redraws both tracks. Orientation, Minimum and Maximum only take effect on
 * the next UpdateUI.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Windows.Forms;
using System.ComponentModel;

namespace SCColoredProgressBar40
{
	public class SCColoredProgressBar : Control
	{
		private int m_iMinimum;
		private int m_iMaximum = 100;
		private int m_iValue1;
		private int m_iValue2;
		private bool m_bOrientationVertical;
		/// <summary>
		/// Indexed by percent (0..100), so it holds exactly 101 colours.
		/// </summary>
		private List<Color> m_LUT_GradientColor;
		private Bitmap m_bmpBackgroundImage;
		private Label m_txtLabel;
		private IContainer components;

		public SCColoredProgressBar() : base ()
		{
			this.m_bOrientationVertical = false;
			this.m_bmpBackgroundImage = new Bitmap(500, 100, PixelFormat.Format24bppRgb);
			this.m_LUT_GradientColor = new List<Color>();
			for (int a = 0; a <= 100; a++)
			{
				// LUT for a
				if (a <= 50)
				{
					// Pure Green
					this.m_LUT_GradientColor.Add(Color.FromArgb(255, 0, 128, 0));
				}
				else
				{
					// Ramps red up and green from 128 toward 255: a=51 gives (0,128,0), a=60 gives
					// ii=47 and (94,175,0), and a=75 gives (254,255,0).
					if (a > 50 && a <= 75)
					{
						// Yellow
						int ii = (int)((a - 51) * 5.291666666666667);
						this.m_LUT_GradientColor.Add(Color.FromArgb(255, ii * 2, 128 + ii, 0));
					}
					else
					{
						// Lowers green from 255 to 0: a=76 gives yellow (255,255,0), and a=100
						// gives ii=255 and pure red.
						if (a > 75)
						{
							// Red
							int ii = (int)((a - 76) * 10.625);
							this.m_LUT_GradientColor.Add(Color.FromArgb(255, 255, 255-ii, 000));
						}
					}
				}
			}


			// The label fills the whole control and has a transparent background, so any caption
			// text is centred over the drawn bars.
			this.m_txtLabel = new Label();
			this.m_txtLabel.BackColor = Color.Transparent;
			this.m_txtLabel.Text = "";
			this.Controls.Add(this.m_txtLabel);
			this.m_txtLabel.Dock = DockStyle.Fill;
			this.m_txtLabel.TextAlign = ContentAlignment.MiddleCenter;
		}

		public bool OrientationVertical
		{
			get { return this.m_bOrientationVertical; }
			set { this.m_bOrientationVertical = value; }
		}
		public int Minimum
		{
			get { return this.m_iMinimum; }
			set { this.m_iMinimum = value; }
		}

		public int Maximum
		{
			get { return this.m_iMaximum; }
			set { this.m_iMaximum = value; }
		}

		public int Value
		{
			get { return this.m_iValue1; }
			set
			{
				// Value keeps both tracks at the same number, and Value1 and Value2 set them
				// apart.
				this.m_iValue1 = value;
				this.m_iValue2 = value;
				this.UpdateUI();
			}
		}

		public int Value1
		{
			get { return this.m_iValue1; }
			set
			{
				this.m_iValue1 = value;
				this.UpdateUI();
			}
		}

		public int Value2
		{
			get { return this.m_iValue2; }
			set
			{
				this.m_iValue2 = value;
				this.UpdateUI();
			}
		}

		public void UpdateUI()
		{
			this.SuspendLayout();
			if (!(this.BackgroundImage == null))
			{
				this.BackgroundImage.Dispose();
			}

			// Each value is divided by Maximum alone, and the result is used both as the table
			// index and as the bar fraction. A value outside 0..Maximum gives an index outside
			// 0..100.
			double dblRatio1 = (double) (this.m_iValue1) / (double)(this.m_iMaximum);
			double dblRatio2 = (double) (this.m_iValue2) / (double)(this.m_iMaximum);

			// Rebuilds the bitmap only when its shape does not match the orientation, giving
			// 500×100 for horizontal and 100×500 for vertical.
			if (this.m_bOrientationVertical == false && (this.m_bmpBackgroundImage.Width < this.m_bmpBackgroundImage.Height))
			{
				// 横
				this.m_bmpBackgroundImage.Dispose();
				this.m_bmpBackgroundImage = new Bitmap(500, 100, PixelFormat.Format24bppRgb);
			}
			else if (this.m_bOrientationVertical == true && (this.m_bmpBackgroundImage.Width > this.m_bmpBackgroundImage.Height))
			{
				// 縦
				this.m_bmpBackgroundImage.Dispose();
				this.m_bmpBackgroundImage = new Bitmap(100, 500, PixelFormat.Format24bppRgb);
			}


			System.Drawing.Pen RectPen = new Pen(new SolidBrush(Color.FromArgb(255, 38, 82, 100)));

			using (Graphics g = Graphics.FromImage(this.m_bmpBackgroundImage))
			{
				g.Clear(this.BackColor);
				// With Value1=60 and Maximum=100, the ratio is 0.6, so the index is 60.
				SolidBrush BBrush1 = new SolidBrush(this.m_LUT_GradientColor[(int)(dblRatio1 * 100d)]);
				SolidBrush BBrush2 = new SolidBrush(this.m_LUT_GradientColor[(int)(dblRatio2 * 100d)]);
				g.DrawRectangle(RectPen, new Rectangle(0, 0, m_bmpBackgroundImage.Width - 1, m_bmpBackgroundImage.Height - 1));
				if (this.m_bOrientationVertical == false)
				{
					// For a ratio of 0.6, the width is 300 of 500 pixels. Value1 fills the top
					// half and Value2 the bottom half.
					int iColorBarWidthTmp1 = (int)(this.m_bmpBackgroundImage.Width * dblRatio1);
					int iColorBarWidthTmp2 = (int)(this.m_bmpBackgroundImage.Width * dblRatio2);
					g.FillRectangle(BBrush1, new Rectangle(0, 0, iColorBarWidthTmp1, this.m_bmpBackgroundImage.Height / 2));
					g.FillRectangle(BBrush2, new Rectangle(0, this.m_bmpBackgroundImage.Height / 2, iColorBarWidthTmp2, this.m_bmpBackgroundImage.Height / 2));
				}
				else
				{
					// The bars grow upward from the bottom edge, with Value1 in the left half and
					// Value2 in the right. The rectangle's full height runs past the bottom and is
					// clipped.
					int iColorBarHeightTmp1 = (int)(this.m_bmpBackgroundImage.Height * dblRatio1);
					int iColorBarHeightTmp2 = (int)(this.m_bmpBackgroundImage.Height * dblRatio2);
					int iYoffset1 = this.m_bmpBackgroundImage.Height - iColorBarHeightTmp1;
					int iYoffset2 = this.m_bmpBackgroundImage.Height - iColorBarHeightTmp2;
					g.FillRectangle(BBrush1, (new Rectangle(0, iYoffset1, this.m_bmpBackgroundImage.Width / 2, this.m_bmpBackgroundImage.Height)));
					g.FillRectangle(BBrush2, new Rectangle(this.m_bmpBackgroundImage.Width / 2, iYoffset2, this.m_bmpBackgroundImage.Width / 2, this.m_bmpBackgroundImage.Height));
				}
			}

			// The control gets a clone, so the next UpdateUI can dispose it without touching the
			// bitmap used for drawing.
			this.BackgroundImage = (Bitmap) this.m_bmpBackgroundImage.Clone();
			this.BackgroundImageLayout = ImageLayout.Stretch;
			this.ResumeLayout();
		}

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}
	}
}
