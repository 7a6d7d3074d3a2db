/*
 * Paints buttons and cell frames in a Windows 7 style from fixed colour fields. The eight-argument
 * DrawCell fills and borders a pressed or hot button, then always calls DrawButton for the glyph.
 * The four-argument DrawCell draws two nested outlines whose colour depends on highlighted and
 * selected, and the five-argument one only clears the cell. Border paths go through
 * DrawRoundRectangle, whose flags choose which corners are notched.
 */
using System.Drawing.Drawing2D;
using System.Drawing;

using Janus.Windows.Common;
using Janus.Windows.Common.Design;
using Janus.Windows.Common.ComponentModel;
using Janus.Windows.Common.Layout;

namespace Janus.Windows.CalendarCombo
{
    internal class Windows7Painter
    {
        /// <summary>
        /// normal1 is an idle button's outer border and the top of the unhighlighted gradient
        /// frame, normal2 its bottom; disabled colours the disabled glyph and unhighlighted frames.
        /// </summary>
        private Color col_b_normal1 = Color.FromArgb(171, 173, 179);
        private Color col_b_normal2 = Color.FromArgb(227, 233, 239);
        private Color col_b_disabled = Color.FromArgb(175, 175, 175);

        /// <summary>
        /// hot1 borders a hot button and hot2 a pressed one.
        /// </summary>
        private Color col_b_hot1 = Color.FromArgb(0x3c, 0x7f, 0xb1);
        private Color col_b_hot2 = Color.FromArgb(0x2c, 0x62, 0x8b);

        private Color col_symbol_normal = Color.FromArgb(250, 255, 255, 255);
        private Color col_symbol_hot = Color.FromArgb(133, 255, 255, 255);

        

        /// <summary>
        /// sel1 is a hot button's inner outline; sel2_1 to sel4 are the four stops of its two-tone
        /// fill.
        /// </summary>
        private Color col_b_sel1 = Color.FromArgb(0xfa, 0xfd, 0xfe);
        private Color col_b_sel2_1 = Color.FromArgb(0xff, 0xea, 0xf6, 0xfd);
        private Color col_b_sel2_2 = Color.FromArgb(0xff, 0xd9, 0xf0, 0xfc);
        private Color col_b_sel3 = Color.FromArgb(0xff, 0xbe, 0xe6, 0xfd);
        private Color col_b_sel4 = Color.FromArgb(0xff, 0xa7, 0xd9, 0xf5);

        private Color col_b_inner_a = Color.FromArgb(243, 243, 243);
        private Color col_b_inner_a_light = Color.FromArgb(235, 235, 235);

        private Color col_b_inner_b = Color.FromArgb(221, 221, 221);
        private Color col_b_inner_b_light = Color.FromArgb(205, 205, 205);

        /// <summary>
        /// The c and d pairs are the four stops of the pressed fill; the shadows darken its top at
        /// alpha 150 and its sides at alpha 90.
        /// </summary>
        private Color col_b_inner_c = Color.FromArgb(235, 247, 254);
        private Color col_b_inner_c_light = Color.FromArgb(196, 229, 246);

        private Color col_b_inner_d = Color.FromArgb(152, 209, 239);
        private Color col_b_inner_d_light = Color.FromArgb(100, 172, 212);

        private Color col_b_inner_shadow_dark = Color.FromArgb(150, 51, 51, 51);
        private Color col_b_inner_shadow_light = Color.FromArgb(90, 51, 51, 51);


        /// <summary>
        /// Picks the control text colour, or grey when disabled, and passes r, its width less 2 and
        /// borderWidth to PaintHelper.DrawArrow.
        /// </summary>
        public void DrawButton(Graphics g, Rectangle r, bool enabled, int borderWidth)
        {
            Pen p = enabled ? new Pen(SystemColors.ControlText) : new Pen(col_b_disabled);
            int w = r.Width - 2;
            PaintHelper.DrawArrow(g, w, r, borderWidth, p);
            p.Dispose();
        }

        /// <summary>
        /// Fills with the system window colour whatever the flags.
        /// </summary>
        public bool DrawCell(Graphics g, Rectangle r, bool highlighted, bool selected, bool enabled)
        {
            g.FillRectangle(SystemBrushes.Window, r);
            return true;
        }
        /// <summary>
        /// Pressed wins over hot for fill and border colour; with neither set only the glyph is
        /// drawn. selected and highlighted only pick which corners are notched. Always returns
        /// true.
        /// </summary>
        public bool DrawCell(Graphics g, Rectangle r, bool highlighted, bool selected, 
            bool enabled, bool pressed, bool hot, int borderWidth)
        {
            Color borderColor = col_b_normal1;

            if (pressed || hot)
            {
                if (pressed)
                {
                    borderColor = col_b_hot2;

                    Rectangle r2 = r;
                    r2.Inflate(-1, -1);
                    using (LinearGradientBrush brush = new LinearGradientBrush(r2, col_b_inner_c, col_b_inner_d, LinearGradientMode.Vertical))
                    {
                        ColorBlend b = new ColorBlend();
                        // The repeated 0.5 stop makes a hard split: top half c to c_light, bottom
                        // half d to d_light.
                        b.Positions = new float[] { 0f, 0.5f, 0.5f, 1f };
                        b.Colors = new Color[] { col_b_inner_c, col_b_inner_c_light, col_b_inner_d, col_b_inner_d_light };

                        brush.InterpolationColors = b;
                        g.FillRectangle(brush, r2);
                    }

                    // Shadows need more than 4 px each way. Brushes are built on strips grown 1 px
                    // so the gradient runs past them; the strips are then trimmed to 2 px, and the
                    // right one moved 1 px to end at r.Right.
                    if (r.Width > 4 && r.Height > 4)
                    {
                        Rectangle rL = new Rectangle(r.X, r.Y + 1, 3, r.Height - 2);
                        Rectangle rT = new Rectangle(r.X, r.Y, r.Width - 1, 3);
                        Rectangle rR = new Rectangle(r.Right - 3, r.Y + 1, 2, r.Height - 2);

                        LinearGradientBrush brL = new LinearGradientBrush(Rectangle.Inflate(rL, 1, 1),
                            col_b_inner_shadow_light, Color.Transparent, LinearGradientMode.Horizontal);
                        LinearGradientBrush brR = new LinearGradientBrush(Rectangle.Inflate(rR, 1, 1),
                            col_b_inner_shadow_light, Color.Transparent, LinearGradientMode.Horizontal);
                        LinearGradientBrush brT = new LinearGradientBrush(Rectangle.Inflate(rT, 1, 1),
                            col_b_inner_shadow_dark, Color.Transparent, LinearGradientMode.Vertical);

                        rL.Width -= 1;
                        rT.Height -= 1;
                        rR.X += 1;

                        g.FillRectangle(brT, rT);
                        g.FillRectangle(brL, rL);
                        g.FillRectangle(brR, rR);

                        brT.Dispose();
                        brL.Dispose();
                    }
                }
                else if (hot)
                {
                    borderColor = col_b_hot1;

                    // Draw the vertical gradient
                    using (LinearGradientBrush brush = new LinearGradientBrush(r, col_b_sel2_1, col_b_sel4, LinearGradientMode.Vertical))
                    {
                        ColorBlend b = new ColorBlend();
                        b.Positions = new float[] { 0f, 0.5f, 0.5f, 1f };
                        b.Colors = new Color[] { col_b_sel2_1, col_b_sel2_2, col_b_sel3, col_b_sel4 };

                        brush.InterpolationColors = b;

                        // Inset only horizontally, leaving the top and bottom rows to the border.
                        g.FillRectangle(brush, Rectangle.Inflate(r, -1, 0));
                    }
                }

                // Draw the 1 px outer border
                using (Pen p = new Pen(borderColor))
                {
                    DrawRoundRectangle(g, r, p, selected, highlighted);
                }

                // Draw the 1 px inner border
                if (hot)
                {
                    Rectangle r2 = Rectangle.Inflate(r, -1, -1);
                    using (LinearGradientBrush innerBrush = new LinearGradientBrush(r2, col_symbol_normal, col_symbol_hot, LinearGradientMode.Vertical))
                    {
                        using (Pen p = new Pen(col_b_sel1))
                        {
                            DrawRoundRectangle(g, r2, p, selected, highlighted);
                        }
                    }
                }

            }

            DrawButton(g, r, enabled, borderWidth);

            return true;
        }
        /// <summary>
        /// Outer outline: solid grey when not highlighted, a blue gradient when also selected,
        /// otherwise a grey gradient; the inner outline is translucent white. All corners are
        /// notched.
        /// </summary>
        public bool DrawCell(Graphics g, Rectangle r, bool highlighted, bool selected)
        {

            Brush b;
            if (!highlighted)
            {
                b = new SolidBrush(col_b_disabled);
            }
            else
            {
                if (selected)
                {
                    // draw more blue border
                    Color c1 = Color.FromArgb(255, 0x3d, 0x7b, 0xad);
                    Color c2 = Color.FromArgb(255, 0xb7, 0xd9, 0xed);
                    b = new LinearGradientBrush(r, c1, c2, LinearGradientMode.Vertical);

                    // The colour is 95 percent of the way to c2 by 7 percent of the height,
                    // keeping the dark blue near the top.
                    Blend bl = new Blend(3);
                    bl.Positions = new float[] { 0f, 0.07f, 1f };
                    bl.Factors = new float[] { 0f, 0.95f, 1f };
                    ((LinearGradientBrush)b).Blend = bl;
                }
                else
                {

                    // Draw a classic border
                    b = new LinearGradientBrush(r,
                        col_b_normal1,
                        col_b_normal2
                        , LinearGradientMode.Vertical);

                    // 90 percent of the way to col_b_normal2 by 5 percent of the height, held to
                    // 95 percent, full only at the bottom.
                    Blend bl = new Blend(4);
                    bl.Positions = new float[] { 0f, 0.05f, 0.95f, 1f };
                    bl.Factors = new float[] { 0f, 0.90f, 0.9f, 1f };
                    ((LinearGradientBrush)b).Blend = bl;
                }

            }
            Pen p = new Pen(b);
            DrawRoundRectangle(g, r, p, true, true);
            p.Dispose();
            r.Inflate(-1, -1);
            p = new Pen(Color.FromArgb(190, Color.White));
            DrawRoundRectangle(g, r, p, true, true);
            p.Dispose();
            b.Dispose();

            return true;
        }

        /// <summary>
        /// round notches the left corners and reduceTopLine the right ones, by 1 px; with both
        /// false the path is a plain rectangle. Example: r = (0, 0, 10, 10), round false,
        /// reduceTopLine true runs the top from (0,0) to (8,0), then steps to (8,1) before the
        /// right edge at x = 9.
        /// </summary>
        private void DrawRoundRectangle(Graphics g, Rectangle r, Pen p, bool round, bool reduceTopLine)
        {
            int modSize1 = round ? 1 : 0;
            int modSize2 = reduceTopLine ? 1 : 0;
            int modSize3 = modSize1;
            int modSize4 = modSize2;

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

    }

}
