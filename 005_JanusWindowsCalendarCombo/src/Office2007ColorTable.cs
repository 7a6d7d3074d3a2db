/*
 * Supplies Office 2007 style colours and button drawing on top of OfficeColorTable.
 * SetDefaultColors fills the shared colour fields first, then the scheme-specific ones, deriving
 * them from the custom colour through OfficeCalculateColorScheme for the Custom scheme.
 * DrawOffice2007Button paints an idle button itself and routes hot and pressed buttons to
 * DrawHotButton or DrawPressedButton. These share DrawRoundRectangle for notched-corner borders,
 * and the hot state also adds glow through DrawShadingOnEdge.
 */
using System.Drawing.Drawing2D;
using System.Drawing;

using Janus.Windows.Common;
using Janus.Windows.Common.Design;
using Janus.Windows.Common.ComponentModel;
using Janus.Windows.Common.Layout;

namespace Janus.Windows.CalendarCombo
{
	internal class Office2007ColorTable : OfficeColorTable
	{
		/// <summary>
		/// Outline of an idle button when drawBorder is set; assigned per scheme in
		/// SetDefaultColors.
		/// </summary>
		private Color layoutButtonCheckedBorder;
		/// <summary>
		/// Hot state: HotBack and HotBackDark are the ends of the outer border gradient, HotFore
		/// the translucent inner outline, HotForeColor the fill and HotBackLight the glow colour.
		/// </summary>
		public Color layoutButtonHotBack;
		public Color layoutButtonHotBackDark;
		public Color layoutButtonHotFore;
		public Color layoutButtonHotForeColor;
		public Color layoutButtonHotBackLight;
		/// <summary>
		/// Pressed state: Border and HotBorder are the ends of the outer border gradient,
		/// PressedFore the fill, PressedBackLight and PressedBackDark the ends of the inner ring
		/// gradients.
		/// </summary>
		public Color layoutButtonBorder;
		public Color layoutButtonHotBorder;
		public Color layoutButtonPressedFore;
		public Color layoutButtonPressedBackLight;
		public Color layoutButtonPressedBackDark;

		internal Office2007ColorTable(OfficeColorScheme colorScheme, Color customColor)
			: base(colorScheme, customColor)
		{
		}

        /// <summary>
        /// Default and Blue share one palette; a scheme value outside the four cases leaves the
        /// scheme-dependent fields as they were.
        /// </summary>
        public override void SetDefaultColors()
        {
            this.layoutButtonBack = Color.FromArgb(169, 193, 222);
            this.layoutButtonDropDownBackDark = Color.FromArgb(235, 137, 0);

            this.layoutColorDot = Color.FromArgb(194, 118, 43);
            this.layoutCheckBack = Color.Empty;
            this.layoutCheckForeColor = Color.Empty;
            this.layoutButtonBorder = Color.FromArgb(194, 118, 43);
            this.layoutButtonHotBorder = Color.FromArgb(194, 158, 71);
            this.layoutButtonPressedFore = Color.FromArgb(255, 228, 138);
            this.layoutButtonPressedBackLight = Color.FromArgb(246, 200, 103);
            this.layoutButtonPressedBackDark = Color.FromArgb(250, 215, 122);
            this.layoutButtonPressedForeColor = Color.Black;

            switch (this.colorScheme)
            {
                case OfficeColorScheme.Default:
                case OfficeColorScheme.Blue:
                    this.calendarBackground = Color.FromArgb(139, 160, 188);
                    this.layoutBarFore = Color.FromArgb(207, 221, 238);
                    this.layoutButtonHotBack = Color.FromArgb(238, 201, 88);
                    this.layoutButtonHotBackDark = Color.FromArgb(241, 212, 73);
                    this.layoutButtonHotFore = Color.FromArgb(168, 255, 255, 255);
                    this.layoutButtonHotForeColor = Color.FromArgb(249, 225, 137);
                    this.layoutButtonHotBackLight = Color.FromArgb(255, 255, 255);
                    this.titleBarBackLight = Color.FromArgb(225, 237, 250);
                    this.titleBarBackDark = Color.FromArgb(208, 223, 238);
                    this.layoutButtonCheckedBorder = Color.FromArgb(171, 186, 208);
                    break;
                case OfficeColorScheme.SilverAndOnyx:
                    this.calendarBackground = Color.FromArgb(78, 78, 78);
                    this.layoutBarFore = Color.FromArgb(191, 191, 191);
                    this.layoutButtonHotBack = Color.FromArgb(247, 200, 64);
                    this.layoutButtonHotBackDark = Color.FromArgb(248, 212, 39);
                    this.layoutButtonHotFore = Color.FromArgb(198, 255, 255, 255);
                    this.layoutButtonHotForeColor = Color.FromArgb(255, 226, 119);
                    this.layoutButtonHotBackLight = Color.FromArgb(255, 255, 255);
                    this.titleBarBackLight = Color.FromArgb(179, 179, 179);
                    this.titleBarBackDark = Color.FromArgb(159, 159, 159);
                    this.layoutButtonCheckedBorder = Color.FromArgb(106, 106, 106);
                    break;
                case OfficeColorScheme.Silver:
                    this.calendarBackground = Color.FromArgb(157, 159, 161);
                    this.layoutBarFore = Color.FromArgb(233, 237, 241);
                    this.layoutButtonHotBack = Color.FromArgb(241, 202, 88);
                    this.layoutButtonHotBackDark = Color.FromArgb(246, 216, 75);
                    this.layoutButtonHotFore = Color.FromArgb(178, 255, 255, 255);
                    this.layoutButtonHotForeColor = Color.FromArgb(252, 227, 138);
                    this.layoutButtonHotBackLight = Color.FromArgb(255, 255, 255);
                    this.titleBarBackLight = Color.FromArgb(247, 250, 252);
                    this.titleBarBackDark = Color.FromArgb(231, 234, 238);
                    this.layoutButtonCheckedBorder = Color.FromArgb(187, 191, 196);
                    break;
                case OfficeColorScheme.Custom:
                    this.OfficeCalculateColorScheme(this.customColor);
                    break;
            }

            // These copies must follow the switch so they take the scheme's values, including
            // those derived for Custom.
            this.disabledIconColor = this.layoutButtonHotForeColor;
            this.footerRowIndicatorSelectedColor = this.calendarBackground;
        }

        /// <summary>
        /// Chooses a derivation by the HSL lightness from Color.GetBrightness, 0 to 1. Dark colours
        /// are blended toward white and get the SilverAndOnyx hot colours; the rest get the Blue
        /// hot colours. Example: RGB(0, 0, 128) has lightness (128/255 + 0) / 2 ≈ 0.25, so it takes
        /// the dark branch.
        /// </summary>
        private void OfficeCalculateColorScheme(Color c)
        {
            float brightness = c.GetBrightness();
            if (brightness <= 0.35f)
            {
                this.calendarBackground = PaintHelper.BlendColors(c, Color.White, 23);

                this.titleBarBackLight = PaintHelper.BlendColors(c, Color.White, 68);
                this.titleBarBackDark = PaintHelper.BlendColors(c, Color.White, 62);

                this.layoutButtonCheckedBorder = PaintHelper.BlendColors(c, Color.White, 42);


                this.layoutButtonHotBack = Color.FromArgb(247, 200, 64);
                this.layoutButtonHotBackDark = Color.FromArgb(248, 212, 39);
                this.layoutButtonHotFore = Color.FromArgb(198, 255, 255, 255);
                this.layoutButtonHotForeColor = Color.FromArgb(255, 226, 119);
                this.layoutButtonHotBackLight = Color.FromArgb(255, 255, 255);

                this.layoutBarFore = PaintHelper.BlendColors(c, Color.White, 75);
            }
            else
            {
                // Very light colours, such as white at 1.0, are first blended toward black by 25,
                // and every shade below starts from that darkened colour.
                if (brightness >= 0.85f)
                {
                    c = PaintHelper.BlendColors(c, Color.Black, 25);
                }

                // Unlike the other light-branch shades, the background is first blended toward
                // black, then toward white.
                this.calendarBackground = PaintHelper.BlendColors(PaintHelper.BlendColors(c, Color.Black, 15), Color.White, 12);

                this.layoutBarFore = PaintHelper.BlendColors(c, Color.White, 60);

                this.layoutButtonHotBack = Color.FromArgb(238, 201, 88);
                this.layoutButtonHotBackDark = Color.FromArgb(241, 212, 73);
                this.layoutButtonHotFore = Color.FromArgb(168, 255, 255, 255);
                this.layoutButtonHotForeColor = Color.FromArgb(249, 225, 137);
                this.layoutButtonHotBackLight = Color.FromArgb(255, 255, 255);

                this.titleBarBackLight = PaintHelper.BlendColors(c, Color.White, 75);
                this.titleBarBackDark = PaintHelper.BlendColors(c, Color.White, 62);

                this.layoutButtonCheckedBorder = PaintHelper.BlendColors(PaintHelper.BlendColors(c, Color.Black, 15), Color.White, 40);
            }
        }

        /// <summary>
        /// Disabled or empty rectangles draw nothing, and pressed wins over hot; both return early,
        /// so the gradient and border below are drawn only for the idle state.
        /// </summary>
        public override void DrawOffice2007Button(Graphics g, Rectangle rect, bool hot, bool pressed, bool enabled, bool comboStyle, bool drawBorder, bool inflateBorder)
        {
            if (!enabled)
            {
                return;
            }
            if (rect.Width <= 0 || rect.Height <= 0)
            {
                return;
            }
            if (pressed)
            {
                DrawPressedButton(g, rect);
                return;
            }
            else if (hot)
            {
                DrawHotButton(g, rect);
                return;
            }

            Rectangle r = rect;
            // With a border the fill is inset 1 px on each side, while the border itself traces
            // the full rect.
            if (drawBorder)
            {
                r.Inflate(-1, -1);
            }

            using (LinearGradientBrush brush = new LinearGradientBrush(r, this.titleBarBackLight, this.titleBarBackDark, LinearGradientMode.Vertical))
            {
                // Factors give the share of titleBarBackDark: between 20 and 80 percent of the
                // height the colour stays 30 to 35 percent of the way to the dark end, reaching it
                // only at the bottom.
                Blend b = new Blend(4);
                b.Positions = new float[] { 0, 0.2f, 0.8f, 1f };
                b.Factors = new float[] { 0f, 0.30f, 0.35f, 1f };

                brush.Blend = b;
                g.FillRectangle(brush, r);
            }

            if (drawBorder)
            {
                using (System.Drawing.Pen p = new System.Drawing.Pen(this.layoutButtonCheckedBorder))
                {
                    DrawRoundRectangle(g, rect, p);
                }
            }
        }

        /// <summary>
        /// Paints a 1 px inset solid fill, an antialiased gradient outer border, then three inner
        /// rings. For a 1 px tall rect r1.Height is 1 - 2 + 1 = 0, so nothing is drawn.
        /// </summary>
        void DrawPressedButton(Graphics g, Rectangle r)
        {
            Rectangle r1 = Rectangle.Inflate(r, -1, -1);
            r1.Y -= 1;
            r1.Height += 1;

            if (r1.Height <= 0)
            {
                return;
            }

            Rectangle rFill = r;
            rFill.Inflate(-1, -1);

            Brush backColor = new SolidBrush(this.layoutButtonPressedFore);
            g.FillRectangle(backColor, rFill);

            SmoothingMode oldSmoothing = g.SmoothingMode;
            // The border gradient spans at least 67 px from 1 px above the top, so a short button
            // uses only part of the range: for a 20 px button the bottom edge sits 20/67, about 30
            // percent, of the way to layoutButtonHotBorder.
            int minHeight = 67;
            if (r.Height + 1 > minHeight)
            {
                minHeight = r.Height + 1;
            }
            r1 = new Rectangle(r.X, r.Top - 1, r.Width, minHeight);

            LinearGradientBrush bOut = new LinearGradientBrush(r1, this.layoutButtonBorder, this.layoutButtonHotBorder, LinearGradientMode.Vertical);
            g.SmoothingMode = SmoothingMode.AntiAlias;

            using (Pen p2 = new Pen(bOut))
            {
                DrawRoundRectangle(g, r, p2);
            }
            bOut.Dispose();

            int[] red = new int[3] { 255, 125, 35 };

            g.SmoothingMode = oldSmoothing;
            // Smoothing was restored just before, so only the outer border is antialiased. Each
            // pass shrinks r by 1 px per side, nesting the rings; the values in red serve as
            // alpha, fading the rings inward.
            for (int i = 0; i < 3; i++)
            {
                r.Inflate(-1, -1);
                bOut = new LinearGradientBrush(r, Color.FromArgb(red[i], this.layoutButtonPressedBackLight), Color.FromArgb(red[i], this.layoutButtonPressedBackDark), LinearGradientMode.Vertical);
                using (Pen p2 = new Pen(bOut))
                {
                    DrawRoundRectangle(g, r, p2);
                }
                bOut.Dispose();
            }
        }
        /// <summary>
        /// Paints a 1 px inset solid fill, the edge glow, a translucent inner outline with the
        /// caller's smoothing mode and an antialiased outer border; the same height check and 67 px
        /// minimum gradient span as the pressed state apply.
        /// </summary>
        void DrawHotButton(Graphics g, Rectangle r)
        {
            Rectangle r1 = Rectangle.Inflate(r, -1, -1);
            r1.Y -= 1;
            r1.Height += 1;

            if (r1.Height <= 0)
            {
                return;
            }

            Rectangle rFill = r;
            rFill.Inflate(-1, -1);

            Brush backColor = new SolidBrush(this.layoutButtonHotForeColor);
            g.FillRectangle(backColor, rFill);

            DrawShadingOnEdge(g, rFill, this.layoutButtonHotBackLight);

            SmoothingMode oldSmoothing = g.SmoothingMode;

            using (Pen hotPen = new Pen(this.layoutButtonHotFore))
            {
                Rectangle smallRec = Rectangle.Inflate(r, -1, -1);
                DrawRoundRectangle(g, smallRec, hotPen);
            }

            int minHeight = 67;
            if (r.Height + 1 > minHeight)
            {
                minHeight = r.Height + 1;
            }
            r1 = new Rectangle(r.X, r.Top - 1, r.Width, minHeight);

            LinearGradientBrush bOut = new LinearGradientBrush(r1, this.layoutButtonHotBack, this.layoutButtonHotBackDark, LinearGradientMode.Vertical);
            g.SmoothingMode = SmoothingMode.AntiAlias;

            using (Pen p2 = new Pen(bOut))
            {
                DrawRoundRectangle(g, r, p2);
            }
            bOut.Dispose();
            g.SmoothingMode = oldSmoothing;


        }

		/// <summary>
		/// Traces r 1 px inside its right and bottom edges so a 1 px pen stays within r, skipping
		/// each corner pixel. Example: for (0, 0, 10, 10) the edges run (1,0)-(8,0), (9,1)-(9,8),
		/// (8,9)-(1,9) and (0,8)-(0,1).
		/// </summary>
		private void DrawRoundRectangle(Graphics g, Rectangle r, Pen p)
		{
			int modSize1 = 1;
			int modSize2 = 1;
			int modSize3 = 1;
			int modSize4 = 1;
			GraphicsPath path = new GraphicsPath();
			path.AddLine(r.X + modSize1, r.Top, r.Right - 1 - modSize2, r.Top);
			path.AddLine(r.Right - 1 - modSize2, r.Top, r.Right - 1 - modSize2, r.Top + modSize2);
			path.AddLine(r.Right - 1, r.Top + modSize2, r.Right - 1, r.Bottom - 1 - modSize4);
			path.AddLine(r.Right - 1, r.Bottom - 1 - modSize4, r.Right - 1 - modSize4, r.Bottom - 1 - modSize4);
			path.AddLine(r.Right - 1 - modSize4, r.Bottom - 1, r.X + modSize3, r.Bottom - 1);
			path.AddLine(r.X + modSize3, r.Bottom - 1, r.X + modSize3, r.Bottom - 1 - modSize3);
			path.AddLine(r.X, r.Bottom - 1 - modSize3, r.X, r.Y + modSize1);
			path.AddLine(r.X, r.Top + modSize1, r.X + modSize1, r.Top + modSize1);
			g.DrawPath(p, path);
			path.Dispose();
		}

		/// <summary>
		/// Draws glow clipped to r in antialiased layers: a faint white rim from a path gradient
		/// with a transparent centre, an ellipse on the bottom edge filled twice, and a fainter
		/// white ellipse on the top edge. Clip and smoothing mode are restored at the end.
		/// </summary>
		private void DrawShadingOnEdge(Graphics g, Rectangle r, Color c)
		{
			Rectangle rect = Rectangle.Empty;
			rect = r;
			if (rect.Width <= 0 || rect.Height <= 0)
			{
				return;
			}
			Region oldClip = g.Clip;
			Region newClip = new Region(r);
			g.Clip = newClip;
			SmoothingMode old = g.SmoothingMode;
			g.SmoothingMode = SmoothingMode.AntiAlias;

			GraphicsPath path = new GraphicsPath();

			path.AddRectangle(rect);
			PathGradientBrush br = new PathGradientBrush(path);

			br.CenterColor = Color.Empty;
			br.SurroundColors = new Color[] { Color.FromArgb(10, Color.White) };
			br.CenterPoint = new Point(rect.X + (rect.Width / 2), rect.Y + rect.Height / 2);
			g.FillRectangle(br, r);

			int topPadding = 9;
			// The ellipse reaches a third of the width past each side and 9 px above and below the
			// bottom edge, so only its upper half is inside the clip. Example: r = (0, 0, 30, 20)
			// gives (-10, 11, 50, 18), centred at (15, 20).
			rect = new Rectangle(r.X - (r.Width / 3), r.Top + r.Height - topPadding, r.Width + (r.Width / 3 * 2), topPadding * 2);
			if (rect.Width <= 0 || rect.Height <= 0)
			{
				return;
			}
			path = new GraphicsPath();
			path.AddEllipse(rect);
			br = new PathGradientBrush(path);

			Color mod45 = c;

			br.CenterColor = mod45;
			br.SurroundColors = new Color[] { Color.FromArgb(0, Color.White) };

			br.CenterPoint = new Point(rect.X + (rect.Width / 2), rect.Y + rect.Height / 2);
			g.FillPath(br, path);
			// Refilling with a half-opaque white centre lightens the middle of the glow drawn with
			// c.
			br.CenterColor = Color.FromArgb(125, Color.White);
			g.FillPath(br, path);

			path.Dispose();
			br.Dispose();
			// This ellipse starts 7 px above the top and is 14 px tall, so it is centred on the
			// top edge and only its lower half shows.
			rect = new Rectangle(r.X - (r.Width / 3), r.Top - topPadding + 2, r.Width + (r.Width / 3 * 2), (topPadding - 2) * 2);
			path = new GraphicsPath();
			path.AddEllipse(rect);
			br = new PathGradientBrush(path);
			mod45 = Color.FromArgb(100, Color.White);

			br.CenterColor = mod45;
			br.SurroundColors = new Color[] { Color.Transparent };

			br.CenterPoint = new Point(rect.X + (rect.Width / 2), rect.Y + rect.Height / 2);
			g.FillPath(br, path);
			br.Dispose();

			g.Clip = oldClip;
			newClip.Dispose();
			g.SmoothingMode = old;
		}
	}
}
