using System;
using System.Collections;
using System.Drawing;
using System.Globalization;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Janus.Windows.CalendarCombo
{
	internal static class CalendarHelper
	{
		/// <summary>The Windows 7 look needs Windows 7 or later with visual styles on.</summary>
		public static bool IsWindows7RendererEnabled()
		{
			OperatingSystem os = Environment.OSVersion;
			return os.Platform == PlatformID.Win32NT && os.Version >= new Version(6, 1) && Application.RenderWithVisualStyles;
		}

		/// <summary>
		/// Compares two values; null and DBNull are equal to each other and less than anything else.
		/// Values of different types are compared through their text in the given culture.
		/// </summary>
		public static int Compare(object a, object b, IComparer comparer, CultureInfo culture)
		{
			bool aNull = a == null || a == DBNull.Value;
			bool bNull = b == null || b == DBNull.Value;
			if (aNull || bNull)
				return aNull == bNull ? 0 : (aNull ? -1 : 1);
			if (a.GetType() == b.GetType() && a is IComparable)
				return ((IComparable)a).CompareTo(b);
			return string.Compare(Convert.ToString(a, culture), Convert.ToString(b, culture), false, culture);
		}

		/// <summary>Draws a one-pixel frame inside r and returns the rectangle within it.</summary>
		public static Rectangle DrawBorder(Graphics g, Pen p, Rectangle r)
		{
			if (r.Width > 0 && r.Height > 0)
				g.DrawRectangle(p, r.X, r.Y, r.Width - 1, r.Height - 1);
			return Rectangle.Inflate(r, -1, -1);
		}

		/// <summary>Draws the classic border of the given style with the colours of the style object.</summary>
		public static void DrawBorder(Graphics g, ControlStyle style, Rectangle r, BorderStyle borderStyle)
		{
			switch (borderStyle)
			{
				case BorderStyle.Flat:
					using (Pen p = new Pen(style.FlatBorderColor))
						DrawBorder(g, p, r);
					break;
				case BorderStyle.Raised:
					ControlPaint.DrawBorder3D(g, r, Border3DStyle.Raised);
					break;
				case BorderStyle.Sunken:
					ControlPaint.DrawBorder3D(g, r, Border3DStyle.Sunken);
					break;
				case BorderStyle.SunkenLight3D:
					// A thin sunken edge, then a line in the box colour so the text keeps off the edge.
					ControlPaint.DrawBorder3D(g, r, Border3DStyle.SunkenOuter);
					using (Pen p = new Pen(style.ControlColor))
						DrawBorder(g, p, Rectangle.Inflate(r, -1, -1));
					break;
			}
		}

		/// <summary>Gives the control the focus (used before handling a click on it).</summary>
		public static void FocusTemporarily(Control c)
		{
			if (c != null && !c.ContainsFocus && c.CanFocus)
				c.Focus();
		}

		/// <summary>Moves c1 toward c2 by amount (0 to 1).</summary>
		public static Color MixColors(Color c1, Color c2, float amount)
		{
			return PaintHelper.BlendColors(c1, c2, amount);
		}

		public static Janus.Windows.Common.OfficeColorScheme ToCommonColorScheme(OfficeColorScheme scheme)
		{
			switch (scheme)
			{
				case OfficeColorScheme.Blue: return Janus.Windows.Common.OfficeColorScheme.Blue;
				case OfficeColorScheme.Silver: return Janus.Windows.Common.OfficeColorScheme.Silver;
				case OfficeColorScheme.SilverAndOnyx: return Janus.Windows.Common.OfficeColorScheme.Black;
				case OfficeColorScheme.Custom: return Janus.Windows.Common.OfficeColorScheme.Custom;
				default: return Janus.Windows.Common.OfficeColorScheme.Default;
			}
		}

		public static OfficeColorScheme ToOfficeColorScheme(Janus.Windows.Common.OfficeColorScheme scheme)
		{
			switch (scheme)
			{
				case Janus.Windows.Common.OfficeColorScheme.Blue: return OfficeColorScheme.Blue;
				case Janus.Windows.Common.OfficeColorScheme.Silver: return OfficeColorScheme.Silver;
				case Janus.Windows.Common.OfficeColorScheme.Black: return OfficeColorScheme.SilverAndOnyx;
				case Janus.Windows.Common.OfficeColorScheme.Custom: return OfficeColorScheme.Custom;
				default: return OfficeColorScheme.Default;
			}
		}

		public static Office2007ColorScheme ToOffice2007ColorScheme(OfficeColorScheme scheme)
		{
			return scheme == OfficeColorScheme.SilverAndOnyx ? Office2007ColorScheme.Black : (Office2007ColorScheme)Enum.Parse(typeof(Office2007ColorScheme), scheme.ToString());
		}

		public static OfficeColorScheme FromOffice2007ColorScheme(Office2007ColorScheme scheme)
		{
			return scheme == Office2007ColorScheme.Black ? OfficeColorScheme.SilverAndOnyx : (OfficeColorScheme)Enum.Parse(typeof(OfficeColorScheme), scheme.ToString());
		}

		public static DatePortion ToDatePortion(PortionType type)
		{
			switch (type)
			{
				case PortionType.Day: return DatePortion.Day;
				case PortionType.Month: return DatePortion.Month;
				case PortionType.Year: return DatePortion.Year;
				case PortionType.Hour12:
				case PortionType.Hour24: return DatePortion.Hour;
				case PortionType.Minute: return DatePortion.Minute;
				case PortionType.Second: return DatePortion.Second;
				default: return DatePortion.None;
			}
		}

		public static PortionType ToPortionType(DatePortion portion)
		{
			switch (portion)
			{
				case DatePortion.Day: return PortionType.Day;
				case DatePortion.Month: return PortionType.Month;
				case DatePortion.Year: return PortionType.Year;
				case DatePortion.Hour: return PortionType.Hour12;
				case DatePortion.Minute: return PortionType.Minute;
				case DatePortion.Second: return PortionType.Second;
				default: return PortionType.Literal;
			}
		}

		/// <summary>Draws an arrow of the given width in the middle of r: down when dir is positive, up when negative.</summary>
		public static void DrawChevron(Graphics g, int width, Rectangle r, int dir, Pen p)
		{
			PaintHelper.DrawArrow(g, width, r, dir, p);
		}

		/// <summary>Shows the calendar's keyboard selection when it takes the selection.</summary>
		public static void Activate(Calendar calendar, bool select)
		{
			calendar.ShowSelectionCue = select;
			calendar.Invalidate();
		}
	}

	/// <summary>Colour and line helpers.</summary>
	internal static class PaintHelper
	{
		/// <summary>Moves c1 toward c2 by amount (0 to 1).</summary>
		public static Color BlendColors(Color c1, Color c2, float amount)
		{
			amount = Math.Max(0f, Math.Min(1f, amount));
			return Color.FromArgb(
				(int)(c1.A + (c2.A - c1.A) * amount),
				(int)(c1.R + (c2.R - c1.R) * amount),
				(int)(c1.G + (c2.G - c1.G) * amount),
				(int)(c1.B + (c2.B - c1.B) * amount));
		}

		/// <summary>Moves c1 toward c2 by percent (0 to 100).</summary>
		public static Color BlendColors(Color c1, Color c2, int percent)
		{
			return BlendColors(c1, c2, percent / 100f);
		}

		/// <summary>Draws a filled arrow at most width wide (odd, 3 to 7 pixels) in the middle of r.</summary>
		public static void DrawArrow(Graphics g, int width, Rectangle r, int dir, Pen p)
		{
			int w = Math.Max(3, Math.Min(7, width - 4)) | 1;
			int half = w / 2;
			int cx = r.Left + r.Width / 2;
			int top = r.Top + (r.Height - half - 1) / 2;
			for (int i = 0; i <= half; i++)
			{
				int y = dir < 0 ? top + half - i : top + i;
				g.DrawLine(p, cx - half + i, y, cx + half - i, y);
			}
		}
	}

	/// <summary>Theme data of the operating system (uxtheme); without it, the system colours.</summary>
	internal static class UxTheme
	{
		[DllImport("uxtheme.dll", CharSet = CharSet.Unicode)]
		private static extern IntPtr OpenThemeData(IntPtr hwnd, string classList);

		[DllImport("uxtheme.dll")]
		private static extern int GetThemeSysColor(IntPtr theme, int colorId);

		[DllImport("uxtheme.dll")]
		private static extern int GetThemeColor(IntPtr theme, int partId, int stateId, int propId, out int color);

		[DllImport("uxtheme.dll")]
		private static extern int CloseThemeData(IntPtr theme);

		private static bool Windows
		{
			get { return Environment.OSVersion.Platform == PlatformID.Win32NT; }
		}

		public static IntPtr Open(IntPtr hwnd, string classList)
		{
			return Windows ? OpenThemeData(hwnd, classList) : IntPtr.Zero;
		}

		/// <summary>A system colour as an OLE colour (13 highlight, 15 button face).</summary>
		public static int GetSysColor(IntPtr theme, int colorId)
		{
			if (Windows)
				return GetThemeSysColor(theme, colorId);
			return ColorTranslator.ToOle(colorId == 13 ? SystemColors.Highlight : SystemColors.Control);
		}

		/// <summary>A colour of a theme part (3822 edge shadow, 3823 edge dark shadow).</summary>
		public static void GetColor(IntPtr theme, int partId, int stateId, int propId, ref int color)
		{
			int c;
			if (theme != IntPtr.Zero && GetThemeColor(theme, partId, stateId, propId, out c) == 0)
				color = c;
			else
				color = ColorTranslator.ToOle(propId == 3823 ? SystemColors.ControlDarkDark : SystemColors.ControlDark);
		}

		public static void Close(ref IntPtr theme)
		{
			if (theme != IntPtr.Zero)
				CloseThemeData(theme);
			theme = IntPtr.Zero;
		}
	}

	/// <summary>Draws and measures single-line text with GDI (TextRenderer) or GDI+ (Graphics.DrawString).</summary>
	internal class StringFormat : IDisposable
	{
		private readonly bool useTextRenderer;
		private System.Drawing.StringFormat format = new System.Drawing.StringFormat(System.Drawing.StringFormatFlags.NoClip);
		private TextFormatFlags flags = TextFormatFlags.VerticalCenter | TextFormatFlags.NoPrefix | TextFormatFlags.NoPadding;

		public StringFormat(bool useTextRenderer)
		{
			this.useTextRenderer = useTextRenderer;
			this.format.LineAlignment = StringAlignment.Center;
			this.format.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.None;
		}

		public void SetRightToLeft(RightToLeft rtl)
		{
			if (rtl == RightToLeft.Yes)
			{
				this.format.FormatFlags |= System.Drawing.StringFormatFlags.DirectionRightToLeft;
				this.flags |= TextFormatFlags.RightToLeft;
			}
		}

		public void SetAlignment(StringAlignment alignment)
		{
			this.format.Alignment = alignment;
			this.flags &= ~(TextFormatFlags.HorizontalCenter | TextFormatFlags.Right);
			if (alignment == StringAlignment.Center)
				this.flags |= TextFormatFlags.HorizontalCenter;
			else if (alignment == StringAlignment.Far)
				this.flags |= TextFormatFlags.Right;
		}

		public void SetSingleLine(bool singleLine)
		{
			if (singleLine)
			{
				this.format.FormatFlags |= System.Drawing.StringFormatFlags.NoWrap;
				this.flags |= TextFormatFlags.SingleLine;
			}
		}

		public void DrawString(Graphics g, string s, Rectangle r, Font font, Color color)
		{
			if (this.useTextRenderer)
				TextRenderer.DrawText(g, s, font, r, color, this.flags);
			else
				using (SolidBrush b = new SolidBrush(color))
					g.DrawString(s, font, b, r, this.format);
		}

		public SizeF MeasureString(Graphics g, string s, Font font, int width)
		{
			if (this.useTextRenderer)
				return TextRenderer.MeasureText(g, s, font, new Size(width, 0), this.flags);
			return g.MeasureString(s, font, width > 0 ? width : int.MaxValue, this.format);
		}

		public void Dispose()
		{
			if (this.format != null)
			{
				this.format.Dispose();
				this.format = null;
			}
		}
	}
}
