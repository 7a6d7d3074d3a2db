/*
 * Routes the control's border, scroll, drop-down, spin and check-box drawing to one of three
 * sources: a Windows 7 painter with fixed colours, StyleColors for the Office 2003, VS2005 and
 * VS2010 looks, or the operating system's visual styles. An Office colour table fills its public
 * colour fields once, while a derived table is being constructed. Each ThemedButtonPainter method
 * returns false when it drew nothing, so the caller can draw another way. The style renderer
 * releases the StyleColors pens in Dispose.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

namespace Janus.Windows.CalendarCombo
{
	/// <summary>
	/// Base of the Office colour tables (Office2007ColorTable): keeps the scheme and the custom colour and has the
	/// table filled as soon as it is made.
	/// </summary>
	internal abstract class OfficeColorTable
	{
		protected OfficeColorScheme colorScheme;
		protected Color customColor;
		public Color calendarBackground;
		public Color titleBarBackLight;
		public Color titleBarBackDark;
		public Color layoutBarFore;
		public Color disabledIconColor;
		public Color footerRowIndicatorSelectedColor;
		public Color layoutButtonBack;
		public Color layoutButtonDropDownBackDark;
		public Color layoutButtonPressedForeColor;
		public Color layoutCheckBack;
		public Color layoutCheckForeColor;
		public Color layoutColorDot;

		protected OfficeColorTable(OfficeColorScheme colorScheme, Color customColor)
		{
			this.colorScheme = colorScheme;
			this.customColor = customColor;
			// SetDefaultColors runs from the base constructor, before any derived constructor
			// body. An override can therefore rely only on the scheme and custom colour assigned
			// just above, not on state a derived constructor would set.
			this.SetDefaultColors();
		}

		public abstract void SetDefaultColors();

		public abstract void DrawOffice2007Button(Graphics g, Rectangle rect, bool hot, bool pressed, bool enabled, bool comboStyle, bool drawBorder, bool inflateBorder);
	}

	/// <summary>The Windows 7 look of the border and the buttons (drawn by Windows7Painter).</summary>
	internal class ThemeRenderer
	{
		private readonly Windows7Painter painter = new Windows7Painter();

		public void DrawBorder(Graphics g, Rectangle r, bool enabled, bool active)
		{
			// Uses the four-argument overload, with enabled as its highlighted flag and active as
			// its selected flag. A disabled control gets the solid grey frame, an enabled one the
			// grey gradient, and an enabled, active one the blue gradient.
			this.painter.DrawCell(g, r, enabled, active);
		}

		public bool DrawScrollButton(Graphics g, Rectangle r, bool roundLeft, bool roundRight, bool enabled, bool pressed, bool hot, int direction)
		{
			// Goes to the eight-argument overload, where a cell that is neither pressed nor hot
			// gets no fill or border, only the arrow. Direction is passed in as the painter's
			// borderWidth parameter.
			return this.painter.DrawCell(g, r, roundLeft, roundRight, enabled, pressed, hot, direction);
		}
	}

	/// <summary>Buttons in the Office 2003, VS2005 and VS2010 looks (colours from StyleColors).</summary>
	internal class VisualStyleManagerRenderer : IDisposable
	{
		private readonly StyleColors colors;

		public VisualStyleManagerRenderer(VisualStyle style)
		{
			// The colour properties below always report the style given here, whatever style a
			// later DrawButton call passes.
			this.colors = new StyleColors(style);
		}

		public static bool ThemesEnabled(bool requireKnownScheme)
		{
			return StyleColors.IsVisualStyleEnabled(requireKnownScheme);
		}

		public Color BorderColor { get { return this.colors.BorderColor; } }
		/// <summary>
		/// The arrow uses the style's text colour. The other properties map to the start and end
		/// colours of the normal, hot and pressed fills.
		/// </summary>
		public Color ArrowColor { get { return this.colors.TextColor; } }
		public Color NormalColor { get { return this.colors.NormalStartColor; } }
		public Color HotColor1 { get { return this.colors.HotStartColor; } }
		public Color HotColor2 { get { return this.colors.HotEndColor; } }
		public Color PressedColor1 { get { return this.colors.PressedStartColor; } }
		public Color PressedColor2 { get { return this.colors.PressedEndColor; } }

		public void DrawButton(Graphics g, Rectangle backgroundBounds, Rectangle bounds, bool hot, bool pressed, bool enabled, bool glossy, bool drawBorder, bool inflateBorder, VisualStyle style)
		{
			this.colors.DrawStyledButton(g, backgroundBounds, bounds, hot, pressed, enabled, glossy, drawBorder, inflateBorder, style);
		}

		public void Dispose()
		{
			this.colors.DisposePens();
		}
	}

	/// <summary>Parts drawn by the operating system's visual styles; each returns false when they are off.</summary>
	internal static class ThemedButtonPainter
	{
		private static bool Draw(Graphics g, Rectangle r, VisualStyleElement element)
		{
			// VisualStyleRenderer throws for an element the current theme does not define, so that
			// is checked before it is built. An empty rectangle also returns false, leaving the
			// fallback drawing to the caller.
			if (r.Width <= 0 || r.Height <= 0 || !Application.RenderWithVisualStyles || !VisualStyleRenderer.IsElementDefined(element))
				return false;
			new VisualStyleRenderer(element).DrawBackground(g, r);
			return true;
		}

		public static bool DrawBorder(Graphics g, Rectangle r, bool enabled)
		{
			// Focus and hot state play no part here. Only enabled chooses between the normal and
			// disabled edit-box frame.
			return Draw(g, r, enabled ? VisualStyleElement.TextBox.TextEdit.Normal : VisualStyleElement.TextBox.TextEdit.Disabled);
		}

		public static bool DrawCheckBox(Graphics g, Rectangle r, bool hot, bool pressed, bool isChecked, bool enabled)
		{
			if (!Application.RenderWithVisualStyles)
				return false;
			// Disabled wins over pressed, and pressed over hot, the same order the drop-down and
			// spin buttons below use. Unlike Draw, this method checks only the visual-styles
			// switch, not the rectangle or the element.
			CheckBoxState state = isChecked
				? (!enabled ? CheckBoxState.CheckedDisabled : pressed ? CheckBoxState.CheckedPressed : hot ? CheckBoxState.CheckedHot : CheckBoxState.CheckedNormal)
				: (!enabled ? CheckBoxState.UncheckedDisabled : pressed ? CheckBoxState.UncheckedPressed : hot ? CheckBoxState.UncheckedHot : CheckBoxState.UncheckedNormal);
			Size s = CheckBoxRenderer.GetGlyphSize(g, state);
			// The glyph keeps its own size and is centred in r. A 20 by 20 cell with a 13 by 13
			// glyph puts it 3 px in from the left and top. Integer division sends the odd pixel to
			// the right and bottom.
			CheckBoxRenderer.DrawCheckBox(g, new Point(r.Left + (r.Width - s.Width) / 2, r.Top + (r.Height - s.Height) / 2), state);
			return true;
		}

		public static bool DrawDropDownButton(Graphics g, Rectangle r, bool hot, bool pressed, bool enabled)
		{
			return Draw(g, r, !enabled ? VisualStyleElement.ComboBox.DropDownButton.Disabled : pressed ? VisualStyleElement.ComboBox.DropDownButton.Pressed
				: hot ? VisualStyleElement.ComboBox.DropDownButton.Hot : VisualStyleElement.ComboBox.DropDownButton.Normal);
		}

		public static bool DrawUpButton(Graphics g, Rectangle r, bool hot, bool pressed, bool enabled)
		{
			return Draw(g, r, !enabled ? VisualStyleElement.Spin.Up.Disabled : pressed ? VisualStyleElement.Spin.Up.Pressed
				: hot ? VisualStyleElement.Spin.Up.Hot : VisualStyleElement.Spin.Up.Normal);
		}

		public static bool DrawDownButton(Graphics g, Rectangle r, bool hot, bool pressed, bool enabled)
		{
			return Draw(g, r, !enabled ? VisualStyleElement.Spin.Down.Disabled : pressed ? VisualStyleElement.Spin.Down.Pressed
				: hot ? VisualStyleElement.Spin.Down.Hot : VisualStyleElement.Spin.Down.Normal);
		}
	}
}
