/*
 * Builds a palette of colors for one VisualStyle and uses it to paint drop-down buttons and glyphs
 * with GDI+. The constructor fills the color fields once, either from a fixed VS2010 palette or
 * from theme colors plus fixed values chosen by VisualStyleInformation.ColorScheme. The drawing
 * methods only read those fields, so the colors are in place before any paint call. Pens are
 * created lazily from the colors and cached across paints until DisposePens releases them, while
 * brushes and per-call pens are created and disposed within each call. DrawStyledButton chooses
 * between the VS2010 painter and the gradient painter.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

namespace Janus.Windows.CalendarCombo
{
	internal class StyleColors
	{
		/// <summary>
		/// Border color that both button painters use whenever the button is hot or pressed;
		/// BorderColor is used otherwise.
		/// </summary>
		internal Color ActiveBorderColor;
		internal Color DarkColor;
		internal Color FaceColor;
		internal Color LightColor;
		internal Color HighlightBackColor;
		internal Color BorderColor;
		/// <summary>
		/// The Start/End pairs below are the top and bottom colors of the vertical gradients that
		/// fill a button in each state; in some palettes the hot and pressed End colors are copies
		/// of Start, which gives a flat fill.
		/// </summary>
		internal Color NormalStartColor;
		internal Color NormalEndColor;
		internal Color PressedStartColor;
		internal Color PressedEndColor;
		internal Color HotStartColor;
		internal Color HotEndColor;
		internal Color HotPressedStartColor;
		internal Color HotPressedEndColor;
		internal Color PanelColor;
		internal Color PanelBorderColor;
		internal Color EdgeShadowColor;
		internal Color EdgeDarkShadowColor;
		internal Color TextColor;
		/// <summary>
		/// Lazily created pens, cached for reuse across paints; each is built from the colors at
		/// its first Get call, so changing a color later does not reach an already cached pen until
		/// DisposePens clears it.
		/// </summary>
		private Pen shadowPen;
		private Pen softShadowPen;
		private Pen lightPen;
		private Pen darkPen;
		private Pen faintDarkPen;
		/// <summary>
		/// Within this class the color fields are written only during construction, so a theme or
		/// scheme change needs a new instance.
		/// </summary>
		public StyleColors(VisualStyle style)
		{
			InitializeColors(style);
		}

		private void InitializeColors(VisualStyle visualStyle)
		{
			// These two styles return with every color field left at its default Color.Empty
			// value.
			if (visualStyle == VisualStyle.Office2007 || visualStyle == VisualStyle.Office2010)
			{
				return;
			}
			else
			{
				// The VS2010 palette is fixed and reads no theme colors, so FaceColor, LightColor,
				// DarkColor and the edge colors stay at their defaults; DrawVS2010Button reads
				// none of them.
				if (visualStyle == VisualStyle.VS2010)
				{
					InitializeVS2010Colors();
					return;
				}
				// Theme colors are read through one handle, opened for the ROWHEADER class and
				// closed after the last read, before any fixed values are assigned.
				IntPtr theme = UxTheme.Open(IntPtr.Zero, "ROWHEADER");
				int color = UxTheme.GetSysColor(theme, 15);
				FaceColor = ColorTranslator.FromOle(color);
				// color is reused as the output slot for each read, and each result is converted
				// from OLE form before the next call overwrites it.
				UxTheme.GetColor(theme, 1, 1, 3823, ref color);
				EdgeDarkShadowColor = ColorTranslator.FromOle(color);
				LightColor = SystemColors.ControlLightLight;
				DarkColor = SystemColors.ControlDark;
				UxTheme.GetColor(theme, 1, 1, 3822, ref color);
				EdgeShadowColor = ColorTranslator.FromOle(color);
				UxTheme.Close(ref theme);
				TextColor = Color.Black;
				// Only three scheme names are handled; for any other string the gradient, panel
				// and border colors stay at their defaults. Under NormalColor and Olive only
				// VisualStyle.Office2003 and VisualStyle.VS2005 get colors, whereas Blue sets the
				// same values for every style.
				switch (VisualStyleInformation.ColorScheme)
				{
					case "NormalColor":
						if (visualStyle == VisualStyle.Office2003)
						{
							{
								NormalStartColor = Color.FromArgb(223, 237, 255);
								NormalEndColor = Color.FromArgb(123, 164, 224);
								BorderColor = Color.FromArgb(0, 45, 150);
								PanelColor = Color.FromArgb(158, 190, 245);
								PanelBorderColor = Color.FromArgb(106, 140, 203);
								// For Office2003 the active border equals the normal one, so the
								// outline color does not change with state.
								ActiveBorderColor = BorderColor;
							}
						}
						else
						{
							if (visualStyle == VisualStyle.VS2005)
							{
								{
									BorderColor = Color.FromArgb(138, 134, 122);
									NormalStartColor = Color.FromArgb(250, 249, 245);
									NormalEndColor = Color.FromArgb(192, 192, 168);
									// VS2005 keeps a separate active border color, so a hot or
									// pressed button gets a distinct outline; PanelBorderColor is
									// not set on this path.
									ActiveBorderColor = Color.FromArgb(49, 106, 197);
									PanelColor = Color.FromArgb(197, 194, 184);
								}
							}
						}
						break;
					case "Olive":
						if (visualStyle == VisualStyle.Office2003)
						{
							{
								NormalStartColor = Color.FromArgb(244, 247, 222);
								NormalEndColor = Color.FromArgb(181, 196, 143);
								BorderColor = Color.FromArgb(96, 128, 88);
								PanelColor = Color.FromArgb(217, 217, 167);
								PanelBorderColor = Color.FromArgb(96, 128, 88);
								ActiveBorderColor = BorderColor;
							}
						}
						else
						{
							if (visualStyle == VisualStyle.VS2005)
							{
								{
									BorderColor = Color.FromArgb(138, 134, 122);
									NormalStartColor = Color.FromArgb(250, 249, 245);
									NormalEndColor = Color.FromArgb(192, 192, 168);
									ActiveBorderColor = Color.FromArgb(147, 160, 112);
									PanelColor = Color.FromArgb(197, 194, 184);
								}
							}
						}
						break;
					case "Blue":
						NormalStartColor = Color.FromArgb(245, 246, 252);
						NormalEndColor = Color.FromArgb(147, 145, 176);
						BorderColor = Color.FromArgb(124, 124, 148);
						PanelColor = Color.FromArgb(215, 215, 229);
						PanelBorderColor = Color.FromArgb(106, 109, 143);
						ActiveBorderColor = BorderColor;
						break;
				}

				// Office2003 under any scheme, and every style under Blue, gets two-color hot and
				// pressed gradients; every other case builds flat single-color states from the
				// scheme switch below.
				if (visualStyle == VisualStyle.Office2003 || VisualStyleInformation.ColorScheme == "Blue")
				{
					PressedStartColor = Color.FromArgb(255, 213, 140);
					PressedEndColor = Color.FromArgb(255, 173, 86);
					HotStartColor = Color.FromArgb(255, 244, 204);
					HotEndColor = Color.FromArgb(255, 208, 145);
					HotPressedStartColor = Color.FromArgb(254, 138, 72);
					HotPressedEndColor = Color.FromArgb(255, 203, 135);
					HighlightBackColor = Color.FromArgb(251, 230, 148);
				}
				else
				{
					// A scheme other than NormalColor or Olive leaves the three start colors
					// empty, and the copies below then make the end colors and HighlightBackColor
					// empty as well.
					switch (VisualStyleInformation.ColorScheme)
					{
						case "NormalColor":
							PressedStartColor = Color.FromArgb(225, 230, 232);
							HotPressedStartColor = Color.FromArgb(152, 180, 226);
							HotStartColor = Color.FromArgb(193, 210, 237);
							break;
						case "Olive":
							HotStartColor = Color.FromArgb(182, 198, 141);
							HotPressedStartColor = Color.FromArgb(147, 160, 112);
							PressedStartColor = Color.FromArgb(194, 207, 158);
							break;
					}

					// Copying start into end turns each vertical gradient into a flat fill of one
					// color.
					PressedEndColor = PressedStartColor;
					HotEndColor = HotStartColor;
					HotPressedEndColor = HotPressedStartColor;
					HighlightBackColor = HotStartColor;
				}
			}
		}

		/// <summary>
		/// Fixed palette read by DrawVS2010Button; the normal gradient colors are blended with
		/// white through PaintHelper.BlendColors at 75 for the start color and 50 for the end
		/// color, and PanelColor reuses the start color's base.
		/// </summary>
		private void InitializeVS2010Colors()
		{
			BorderColor = Color.FromArgb(133, 145, 162);
			NormalStartColor = PaintHelper.BlendColors(Color.FromArgb(188, 199, 216), Color.White, 75);
			NormalEndColor = PaintHelper.BlendColors(Color.FromArgb(70, 90, 125), Color.White, 50);
			ActiveBorderColor = Color.FromArgb(229, 195, 101);
			PressedStartColor = Color.FromArgb(255, 239, 187);
			HotPressedStartColor = Color.FromArgb(255, 232, 166);
			HotStartColor = Color.FromArgb(249, 225, 137);
			PressedEndColor = PressedStartColor;
			HotEndColor = HotStartColor;
			HotPressedEndColor = HotPressedStartColor;
			HighlightBackColor = HotStartColor;
			PanelColor = Color.FromArgb(188, 199, 216);
			TextColor = Color.FromArgb(70, 90, 125);
		}

		/// <summary>
		/// Requires visual styles to be enabled by the user, supported by the OS and active for the
		/// application's client area. With requireKnownScheme false that result is returned as is;
		/// with true, a recognised scheme is also required, and any exception from these queries
		/// makes the method return false.
		/// </summary>
		public static bool IsVisualStyleEnabled(bool requireKnownScheme)
		{
			try
			{
				bool enabled = VisualStyleInformation.IsEnabledByUser && VisualStyleInformation.IsSupportedByOS;
				enabled = enabled && (Application.VisualStyleState == VisualStyleState.ClientAndNonClientAreasEnabled || Application.VisualStyleState == VisualStyleState.ClientAreaEnabled);
				if (enabled)
				{
					if (requireKnownScheme)
					{
						{
							// NormalColor is accepted by name; for other schemes the combo box
							// theme color is compared against three exact RGB triples, and only a
							// match on all three channels counts.
							if (VisualStyleInformation.ColorScheme == "NormalColor")
							{
								return true;
							}
							IntPtr theme = UxTheme.Open(IntPtr.Zero, "COMBOBOX");
							int oleColor = UxTheme.GetSysColor(theme, 13);
							Color color = ColorTranslator.FromOle(oleColor);
							UxTheme.Close(ref theme);
							theme = IntPtr.Zero;
							// This triple equals the ActiveBorderColor set for VS2005 under
							// NormalColor, and the next one equals the value set for VS2005 under
							// Olive.
							if (color.R == 49 && color.G == 106 && color.B == 197)
							{
								return true;
							}
							if (color.R == 147 && color.G == 160 && color.B == 112)
							{
								return true;
							}
							if (color.R == 178 && color.G == 180 && color.B == 191)
							{
								return true;
							}
							// An enabled theme whose color matches none of the triples is rejected
							// even though visual styles are on.
							return false;
						}
					}
				}
				return enabled;
			}
			catch
			{
				return false;
			}
		}

		/// <summary>
		/// Releases every cached pen and resets its field to null, so a later Get call creates a
		/// fresh pen from the current colors; a second call does nothing because each field is
		/// checked first.
		/// </summary>
		public void DisposePens()
		{
			if (shadowPen != null)
			{
				shadowPen.Dispose();
				shadowPen = null;
			}
			if (softShadowPen != null)
			{
				softShadowPen.Dispose();
				softShadowPen = null;
			}
			if (darkPen != null)
			{
				darkPen.Dispose();
				darkPen = null;
			}
			if (lightPen != null)
			{
				lightPen.Dispose();
				lightPen = null;
			}
			if (faintDarkPen != null)
			{
				faintDarkPen.Dispose();
				faintDarkPen = null;
			}
		}

		/// <summary>
		/// Returns a new gradient brush from LightColor to FaceColor along the given angle; the
		/// caller owns it and must dispose it, as DrawButton does.
		/// </summary>
		public Brush CreateFaceBrush(Rectangle bounds, float angle)
		{
			Brush brush = new LinearGradientBrush(bounds, LightColor, FaceColor, angle);
			return brush;
		}

		public Brush CreatePressedFaceBrush(Rectangle bounds)
		{
			// Uses a fixed 90 degrees with the colors reversed, so the pressed face runs from
			// FaceColor at the top to LightColor at the bottom, the opposite of the unpressed
			// face.
			Brush brush = new LinearGradientBrush(bounds, FaceColor, LightColor, 90);
			return brush;
		}

		/// <summary>
		/// Each Get method creates its pen on first use and returns the same instance afterwards;
		/// callers must not dispose the returned pen, since DisposePens releases it.
		/// </summary>
		public Pen GetShadowPen()
		{
			if (shadowPen == null)
			{
				// The shadow pen mixes FaceColor and EdgeShadowColor with weight 0.75; the soft
				// shadow pen below uses 0.5.
				shadowPen = new Pen(PaintHelper.BlendColors(FaceColor, EdgeShadowColor, 0.75f));
			}
			return shadowPen;
		}

		public Pen GetSoftShadowPen()
		{
			if (softShadowPen == null)
			{
				softShadowPen = new Pen(PaintHelper.BlendColors(FaceColor, EdgeShadowColor, 0.5f));
			}
			return softShadowPen;
		}

		public Pen GetLightPen()
		{
			if (lightPen == null)
			{
				lightPen = new Pen(LightColor);
			}
			return lightPen;
		}

		public Pen GetDarkPen()
		{
			if (darkPen == null)
			{
				// The dark and faint dark pens blend DarkColor with FaceColor at 0.35 and 0.1;
				// DrawButton uses them for the two inner bottom-right lines of an unpressed, not
				// hot button.
				darkPen = new Pen(PaintHelper.BlendColors(DarkColor, FaceColor, 0.35f));
			}
			return darkPen;
		}

		public Pen GetFaintDarkPen()
		{
			if (faintDarkPen == null)
			{
				faintDarkPen = new Pen(PaintHelper.BlendColors(DarkColor, FaceColor, 0.1f));
			}
			return faintDarkPen;
		}

		/// <summary>
		/// Draws the image centered in bounds with every pure black pixel repainted in the given
		/// color through a one-entry remap table, so a black glyph can take any state color. The
		/// horizontal offset is -1 normally and 3 when offsetFlag is positive; offsetY is added
		/// unchanged.
		/// </summary>
		public void DrawGlyph(System.Drawing.Graphics graphics, Image image, Rectangle bounds, Color color, int offsetFlag, int offsetY)
		{
			System.Drawing.Imaging.ImageAttributes attributes = new System.Drawing.Imaging.ImageAttributes();
			System.Drawing.Imaging.ColorMap colorMap = new System.Drawing.Imaging.ColorMap();
			colorMap.NewColor = color;
            colorMap.OldColor = Color.Black;
			System.Drawing.Imaging.ColorMap[] remapTable;
			System.Drawing.Imaging.ColorMap[] maps = new System.Drawing.Imaging.ColorMap[1];
			maps[0] = colorMap;
			remapTable = maps;
			attributes.SetRemapTable(remapTable);
			int offsetX = -1;
			if (offsetFlag > 0)
			{
				offsetX = 3;
			}
			// Example: bounds at (0,0) of 20 by 20 and a 7 by 4 image with offsetFlag 0 and
			// offsetY 0 give x = 13 / 2 - 1 = 5 and y = 16 / 2 = 8, with integer division dropping
			// the half pixel; with offsetFlag 1, x becomes 6 + 3 = 9.
			Rectangle destination = new Rectangle(bounds.Left + (bounds.Width - image.Width) / 2 + offsetX, bounds.Top + (bounds.Height - image.Height) / 2 + offsetY, image.Width, image.Height);
			graphics.DrawImage(image, destination, 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, attributes);
		}

		/// <summary>
		/// Paints a bevelled button: the face gradient first, then edge lines drawn ring by ring as
		/// bounds shrinks, so each ring sits inside the last. Pressed draws only a bottom and right
		/// shadow; unpressed draws light top-left and layered dark bottom-right lines, and the hot
		/// state draws its highlight and inner lines with a gradient pen instead.
		/// </summary>
		public void DrawButton(Graphics graphics, Rectangle bounds, bool hot, bool pressed)
		{
			Brush brush;
			if (pressed)
			{
				brush = CreatePressedFaceBrush(bounds);
			}
			else
			{
				brush = CreateFaceBrush(bounds, 90);
			}
			graphics.FillRectangle(brush, bounds);
			// The face brush is created per call and disposed here; the pens from the Get methods
			// below are cached and not disposed.
			brush.Dispose();
			if (pressed)
			{
				graphics.DrawLine(GetShadowPen(), bounds.Left, bounds.Bottom - 1, bounds.Right - 1, bounds.Bottom - 1);
				graphics.DrawLine(GetShadowPen(), bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom - 1);
				bounds.Inflate(-2, -2);
			}
			else
			{
				if (hot)
				{
					// The gradient rectangle starts one pixel above bounds and is one pixel
					// taller; its ends are LightColor and FaceColor each blended toward
					// EdgeDarkShadowColor, and a pen built from this brush takes its color from
					// the gradient where it draws.
					brush = new LinearGradientBrush(new Rectangle(bounds.X, bounds.Y - 1, bounds.Width, bounds.Height + 1), PaintHelper.BlendColors(LightColor, EdgeDarkShadowColor, 0.5f), PaintHelper.BlendColors(FaceColor, EdgeDarkShadowColor, 0.35f), 90);
					Pen pen = new Pen(brush);
					graphics.DrawLine(pen, bounds.Left, bounds.Top, bounds.Right - 1, bounds.Top);
					graphics.DrawLine(pen, bounds.Left, bounds.Bottom - 1, bounds.Left, bounds.Top);
					graphics.DrawLine(GetShadowPen(), bounds.Left, bounds.Bottom - 1, bounds.Right - 1, bounds.Bottom - 1);
					graphics.DrawLine(GetShadowPen(), bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom - 1);
					// After inflating by -1 the bottom and right lines fall one pixel inside the
					// outer shadow; shrinking width and height by one then moves the next ring's
					// bottom and right edges in again while its top-left stays put.
					bounds.Inflate(-1, -1);
					graphics.DrawLine(pen, bounds.Left, bounds.Bottom - 1, bounds.Right - 1, bounds.Bottom - 1);
					graphics.DrawLine(pen, bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom - 1);
					bounds.Width -= 1;
					bounds.Height -= 1;
					graphics.DrawLine(pen, bounds.Left, bounds.Top, bounds.Right - 2, bounds.Top);
					graphics.DrawLine(pen, bounds.Left, bounds.Bottom - 1, bounds.Left, bounds.Top + 1);
					graphics.DrawLine(pen, bounds.Left, bounds.Bottom - 1, bounds.Right - 1, bounds.Bottom - 1);
					graphics.DrawLine(pen, bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom - 1);
					pen.Dispose();
					brush.Dispose();
					bounds.Width -= 1;
					bounds.Height -= 1;
				}
				else
				{
					graphics.DrawLine(GetLightPen(), bounds.Left, bounds.Bottom - 1, bounds.Left, bounds.Top);
					graphics.DrawLine(GetLightPen(), bounds.Left, bounds.Top, bounds.Right - 1, bounds.Top);
					graphics.DrawLine(GetShadowPen(), bounds.Left, bounds.Bottom - 1, bounds.Right - 1, bounds.Bottom - 1);
					graphics.DrawLine(GetShadowPen(), bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom - 1);
					bounds.Inflate(-1, -1);
					graphics.DrawLine(GetDarkPen(), bounds.Left, bounds.Bottom - 1, bounds.Right - 1, bounds.Bottom - 1);
					graphics.DrawLine(GetDarkPen(), bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom - 1);
					bounds.Width -= 1;
					bounds.Height -= 1;
					graphics.DrawLine(GetFaintDarkPen(), bounds.Left, bounds.Bottom - 1, bounds.Right - 1, bounds.Bottom - 1);
					graphics.DrawLine(GetFaintDarkPen(), bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom - 1);
					bounds.Width -= 1;
					bounds.Height -= 1;
				}
			}
		}

		/// <summary>
		/// Draws nothing when disabled, a solid fill when pressed or hot and pressed, a two-part
		/// gradient in the normal state, and separate top and bottom gradients when only hot. The
		/// border is drawn only when drawBorder is set, with ActiveBorderColor when hot or pressed.
		/// </summary>
		public void DrawVS2010Button(Graphics graphics, Rectangle bounds, bool hot, bool pressed, bool enabled, bool drawBorder, bool inflateBorder)
		{
			if (!enabled) return;
			if (bounds.Width > 0 && bounds.Height > 0)
			{
				Rectangle inner = Rectangle.Inflate(bounds, -1, -1);
				// Example: bounds of 20 by 21 give an inner rectangle of 18 by 19, a top half 9
				// pixels high and a bottom half 10 pixels high just below it, so an odd pixel row
				// goes to the bottom half.
				var halfHeight = inner.Height / 2;
				Rectangle topHalf = new Rectangle(inner.X, inner.Y, inner.Width, halfHeight);
				Rectangle bottomHalf = new Rectangle(inner.X, topHalf.Bottom, inner.Width, inner.Height - halfHeight);
				Color topStart = Color.Empty;
				Color topEnd = Color.Empty;
				Color bottomStart = Color.Empty;
				Color bottomEnd = Color.Empty;
				{
					if (hot && pressed)
					{
						using (Brush hotPressedBrush = new SolidBrush(HotPressedStartColor))
						{
							graphics.FillRectangle(hotPressedBrush, bounds);
						}
						// Emptying both halves skips the half-gradient pass below, which only the
						// hot but not pressed branch uses.
						topHalf = Rectangle.Empty;
                        bottomHalf = Rectangle.Empty;
					}
					else
					{
						if (hot)
						{
							topStart = Color.FromArgb(255, 251, 240);
							topEnd = Color.FromArgb(255, 243, 207);
							bottomStart = Color.FromArgb(255, 236, 181);
							bottomEnd = Color.FromArgb(255, 236, 181);
						}
						else
						{
							if (pressed)
							{
								using (Brush pressedBrush = new SolidBrush(PressedStartColor))
								{
									graphics.FillRectangle(pressedBrush, bounds);
								}
								topHalf = Rectangle.Empty;
								bottomHalf = Rectangle.Empty;
							}
							else
							{
								// The brush spans one extra pixel above and below bounds; the
								// blend holds NormalStartColor solid down to 48 percent of that
								// height, then fades to NormalEndColor at the bottom, and it
								// replaces the two White arguments.
								LinearGradientBrush normalBrush = new LinearGradientBrush(Rectangle.Inflate(bounds, 0, 1), Color.White, Color.White, LinearGradientMode.Vertical);
								normalBrush.InterpolationColors = new ColorBlend
								{
									Colors = new Color[]
                                    {
                                        NormalStartColor, NormalStartColor, NormalStartColor, NormalEndColor
                                    },
                                    Positions = new float[]
                                    {
                                        0f, 0.48f, 0.48f, 1f
                                    }
								};
								graphics.FillRectangle((Brush)normalBrush, bounds);
								normalBrush.Dispose();
								topHalf = Rectangle.Empty;
								bottomHalf = Rectangle.Empty;
							}
						}
					}
					{
						if (topHalf.Width > 0 && topHalf.Height > 0)
						{
							using (Brush topBrush = new LinearGradientBrush(topHalf, topStart, topEnd, LinearGradientMode.Vertical))
							{
								graphics.FillRectangle(topBrush, topHalf);
							}
						}
						// The bottom brush is built on a rectangle one pixel higher, so its
						// gradient starts one row above the area it fills; Y is restored before
						// the fill.
						bottomHalf.Y -= 1;
						{
							if (bottomHalf.Width > 0 && bottomHalf.Height > 0)
							{
								using (Brush bottomBrush = new LinearGradientBrush(bottomHalf, bottomStart, bottomEnd, LinearGradientMode.Vertical))
								{
									bottomHalf.Y += 1;
									graphics.FillRectangle(bottomBrush, bottomHalf);
								}
							}
						}
					}
				}
			}
			{
				{
					{
						if (drawBorder)
						{
							if (inflateBorder)
							{
								// The outline is then drawn around a rectangle one pixel larger on
								// every side than the filled bounds.
								bounds.Inflate(1, 1);
							}
							// enabled is always true here because a disabled call returned at the
							// top.
							if (enabled && (hot || pressed))
							{
								using (Pen activePen = new Pen(ActiveBorderColor))
								{
									CalendarHelper.DrawBorder(graphics, activePen, bounds);
								}
							}
							else
							{
								using (Pen borderPen = new Pen(BorderColor))
								{
									CalendarHelper.DrawBorder(graphics, borderPen, bounds);
								}
							}
						}
					}
				}
			}
		}

		/// <summary>
		/// VS2010 goes to DrawVS2010Button, which ignores backgroundBounds and glossy; other styles
		/// fill a vertical gradient chosen by state. That gradient is laid out over
		/// backgroundBounds but fills only bounds, so a button can show one slice of a larger
		/// gradient.
		/// </summary>
		public void DrawStyledButton(System.Drawing.Graphics graphics, Rectangle backgroundBounds, Rectangle bounds, bool hot, bool pressed, bool enabled, bool glossy, bool drawBorder, bool inflateBorder, VisualStyle visualStyle)
		{
			if (visualStyle == VisualStyle.VS2010)
			{
				DrawVS2010Button(graphics, bounds, hot, pressed, enabled, drawBorder, inflateBorder);
			}
			else
			{
				LinearGradientBrush brush = null;
				// A disabled button draws neither fill nor border on this path.
				if (!enabled) return;
				if (backgroundBounds.Width > 0 && backgroundBounds.Height > 0)
				{
					LinearGradientMode mode = LinearGradientMode.Vertical;
					if (hot && pressed)
					{
						brush = new LinearGradientBrush(backgroundBounds, HotPressedStartColor, HotPressedEndColor, mode);
					}
					else
					{
						if (hot)
						{
							brush = new LinearGradientBrush(backgroundBounds, HotStartColor, HotEndColor, mode);
						}
						else
						{
							if (pressed)
							{
								brush = new LinearGradientBrush(backgroundBounds, PressedStartColor, PressedEndColor, mode);
							}
							else
							{
								brush = new LinearGradientBrush(backgroundBounds, NormalStartColor, NormalEndColor, mode);
								if (glossy)
								{
									// The glossy blend jumps at 53 percent of the height: outside
									// Olive the color has moved only 17 percent toward
									// NormalEndColor there, steps to 19 percent, then reaches it
									// fully at the bottom; under Olive both sides of the step sit
									// at 60 percent.
									Blend blend = new Blend(4);
									blend.Positions = new float[]
                                    {
                                        0f, 0.53f, 0.53f, 1f
                                    };
									if (VisualStyleInformation.ColorScheme == "Olive")
									{
										blend.Factors = new float[]
                                        {
                                            0f, 0.6f, 0.6f, 1f
                                        };
									}
									else
									{
										blend.Factors = new float[]
                                        {
                                            0f, 0.17f, 0.19f, 1f
                                        };
									}
									brush.Blend = blend;
								}
							}
						}
					}
					if (brush != null)
					{
						graphics.FillRectangle(brush, bounds);
						brush.Dispose();
						brush = null;
					}
				}
				{
					// Unlike the VS2010 path, a hot or pressed button gets a border here even when
					// drawBorder is false.
					if (hot || pressed || drawBorder)
					{
						if (inflateBorder)
						{
							bounds.Inflate(1, 1);
						}
						Pen borderPen = null;
						// The enabled test always passes here, so the choice rests on hot or
						// pressed alone.
						if (enabled && (hot || pressed))
						{
							borderPen = new Pen(ActiveBorderColor);
						}
						else
						{
							borderPen = new Pen(BorderColor);
						}
						CalendarHelper.DrawBorder(graphics, borderPen, bounds);
						borderPen.Dispose();
						borderPen = null;
					}
				}
			}
		}
	}
}
