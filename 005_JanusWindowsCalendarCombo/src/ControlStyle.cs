/*
 * Holds the colours and cached drawing resources for the combo's buttons, and paints those
 * buttons. FormatStyle keeps one state's fill colour and falls back to its ControlStyle's default
 * when that colour is empty. ControlStyle owns the hot and pressed FormatStyles and lazily builds
 * a border pen and an Office colour table. Every change, whether from a FormatStyle or from
 * ControlStyle itself, goes through StyleChanged, which drops those caches and notifies the
 * IControlStyleOwner. NonClientButton tracks its own hot and pressed state, invalidates only its
 * rectangle when that state changes, and paints an Office-style, flat or classic button with an
 * arrow on top.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Janus.Windows.CalendarCombo
{
	/// <summary>Colours of a button in one state.</summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class FormatStyle
	{
		private readonly ControlStyle owner;
		private Color backColor;

		internal FormatStyle(ControlStyle owner)
		{
			this.owner = owner;
		}

		[Description("The background colour of the button.")]
		public Color BackColor
		{
			// An empty colour means unset, so the owner supplies the default for this state, and
			// assigning Color.Empty returns the style to that default.
			get { return this.backColor.IsEmpty ? this.owner.DefaultBackColor(this) : this.backColor; }
			set
			{
				// Only a real change raises StyleChanged, so reassigning the same colour causes no
				// cache drop or repaint.
				if (this.backColor != value)
				{
					this.backColor = value;
					this.owner.StyleChanged();
				}
			}
		}

	}

	/// <summary>The style of the buttons of the CalendarCombo and of its drop-down Calendar.</summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class ControlStyle
	{
		private readonly IControlStyleOwner owner;
		private readonly FormatStyle hotFormatStyle;
		private readonly FormatStyle pressedFormatStyle;
		private bool showHotButtons = true;
		private Janus.Windows.Common.JanusColorScheme themedColors;
		private Color flatBorderColor = Color.Empty;
		private Pen borderPen;
		/// <summary>
		/// Built on first read of OfficeColors and dropped by ReleaseResources, so a new scheme
		/// takes effect on the next read.
		/// </summary>
		private Office2007ColorTable officeColors;

		internal ControlStyle(IControlStyleOwner owner)
		{
			this.owner = owner;
			this.hotFormatStyle = new FormatStyle(this);
			this.pressedFormatStyle = new FormatStyle(this);
			this.ControlColor = SystemColors.Window;
		}

		[Description("The format of a button under the mouse.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public FormatStyle HotFormatStyle
		{
			get { return this.hotFormatStyle; }
		}

		[Description("The format of a pressed button.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public FormatStyle PressedFormatStyle
		{
			get { return this.pressedFormatStyle; }
		}

		[DefaultValue(true)]
		[Description("Indicates whether a button under the mouse is highlighted.")]
		public bool ShowHotButtons
		{
			get { return this.showHotButtons; }
			set
			{
				if (this.showHotButtons != value)
				{
					this.showHotButtons = value;
					this.StyleChanged();
				}
			}
		}

		/// <summary>The background of the box, painted just inside a light sunken border.</summary>
		internal Color ControlColor { get; set; }

		internal Color FlatBorderColor
		{
			get
			{
				// An explicitly set colour wins; without one the themed scheme is used, and
				// without a scheme the system colour.
				if (!this.flatBorderColor.IsEmpty)
					return this.flatBorderColor;
				return this.themedColors != null ? this.themedColors.ControlDarkColor : SystemColors.ControlDark;
			}
		}

		internal Color DefaultBackColor(FormatStyle style)
		{
			// Compares by reference: the pressed style gets the pressed highlight, and the hot
			// style (or any other) gets the selected highlight.
			return style == this.pressedFormatStyle ? ProfessionalColors.ButtonPressedHighlight : ProfessionalColors.ButtonSelectedHighlight;
		}

		/// <summary>The Office colour table of the current scheme (used for the Office-like buttons).</summary>
		internal OfficeColorTable OfficeColors
		{
			get
			{
				if (this.officeColors == null)
				{
					// With no owner, or an owner without a combo, the table uses the Default
					// scheme and an empty custom colour.
					CalendarCombo combo = this.owner != null ? this.owner.CalendarCombo : null;
					this.officeColors = new Office2007ColorTable(combo != null ? combo.OfficeColorScheme : OfficeColorScheme.Default, combo != null ? combo.OfficeCustomColor : Color.Empty);
				}
				return this.officeColors;
			}
		}

		/// <summary>The pen of the border of a focused or open flat control.</summary>
		internal Pen GetBorderPen()
		{
			// The pen is created once and reused until ReleaseResources disposes it, so callers
			// must not dispose it themselves.
			if (this.borderPen == null)
				this.borderPen = new Pen(this.themedColors != null ? this.themedColors.HighlightColor : SystemColors.Highlight);
			return this.borderPen;
		}

		internal void ReleaseResources()
		{
			if (this.borderPen != null)
			{
				this.borderPen.Dispose();
				this.borderPen = null;
			}
			// The colour table is only dropped, not disposed, and is rebuilt on the next
			// OfficeColors read.
			this.officeColors = null;
		}

		internal void SetFlatBorderColor(Color color)
		{
			this.flatBorderColor = color;
		}

		internal void SetVisualStyle(VisualStyle style)
		{
			this.StyleChanged();
		}

		internal void WatchThemedColorsChanged(Janus.Windows.Common.JanusColorScheme scheme)
		{
			this.themedColors = scheme;
			this.StyleChanged();
		}

		/// <summary>Drops the cached pens and colours and repaints the owner.</summary>
		internal void StyleChanged()
		{
			// Releasing first means the owner's repaint rebuilds the pen and colour table from the
			// current settings.
			this.ReleaseResources();
			if (this.owner != null)
				this.owner.OnControlStyleChanged();
		}
	}

	/// <summary>A button drawn inside the CalendarCombo: the drop-down, up, down or check box button.</summary>
	internal class NonClientButton
	{
		private readonly CalendarCombo owner;
		private readonly int direction;
		private bool isHot;
		private bool isPressed;

		/// <param name="direction">1 arrow down, -1 arrow up, 0 check box.</param>
		public NonClientButton(CalendarCombo owner, int direction)
		{
			this.owner = owner;
			this.direction = direction;
		}

		public Rectangle Rectangle { get; set; }

		/// <summary>Height of the part of the button that holds the arrow (0: all of it).</summary>
		public int OffsetHeight { get; set; }

		public bool IsHot
		{
			get { return this.isHot; }
		}

		public bool IsPressed
		{
			get { return this.isPressed; }
		}

		public bool Contains(int x, int y)
		{
			return this.Rectangle.Contains(x, y);
		}

		public void SetHot(bool value)
		{
			// Invalidates only on an actual change, so mouse moves that leave the state alone
			// cause no repaint.
			if (this.isHot != value)
			{
				this.isHot = value;
				this.owner.Invalidate(this.Rectangle);
			}
		}

		public void SetPressed(bool value)
		{
			if (this.isPressed != value)
			{
				this.isPressed = value;
				this.owner.Invalidate(this.Rectangle);
			}
		}

		public void PaintButton(Graphics g, ControlStyle style, bool enabled, bool focused, bool open, bool officeBorder, Pen flatBorderPen, bool hasBorder, bool officeStyle)
		{
			Rectangle r = this.Rectangle;
			if (r.Width <= 0 || r.Height <= 0)
				return;
			bool pressed = this.isPressed && enabled;
			// Focus or an open drop-down also counts as hot, but only the Office branch reads
			// this; the flat branch checks isHot directly.
			bool hot = (this.isHot || focused || open) && enabled;
			if (officeStyle)
			{
				style.OfficeColors.DrawOffice2007Button(g, r, hot, pressed, enabled, true, officeBorder, hasBorder);
			}
			else if (style.ShowHotButtons && enabled && (pressed || this.isHot))
			{
				// Pressed takes priority over hot when choosing the fill colour, and the border
				// uses the caller's flat border pen.
				using (SolidBrush b = new SolidBrush(pressed ? style.PressedFormatStyle.BackColor : style.HotFormatStyle.BackColor))
					g.FillRectangle(b, r);
				CalendarHelper.DrawBorder(g, flatBorderPen, r);
			}
			else
			{
				// A disabled button is drawn inactive whatever its hot or pressed state.
				ControlPaint.DrawButton(g, r, !enabled ? ButtonState.Inactive : pressed ? ButtonState.Pushed : ButtonState.Normal);
			}

			Rectangle arrow = r;
			// For example, a 20 px high button with OffsetHeight 8 draws its arrow in the bottom 8
			// px; an OffsetHeight of 0 or of 20 or more keeps the whole rectangle.
			if (this.OffsetHeight > 0 && this.OffsetHeight < r.Height)
				arrow = new Rectangle(r.X, r.Bottom - this.OffsetHeight, r.Width, this.OffsetHeight);
			// The arrow moves 1 px right and down to follow the sunken look of a pushed flat or
			// classic button, while Office buttons keep it in place.
			if (pressed && !officeStyle)
				arrow.Offset(1, 1);
			using (Pen p = new Pen(enabled ? SystemColors.ControlText : SystemColors.GrayText))
				PaintHelper.DrawArrow(g, arrow.Width, arrow, this.direction, p);
		}
	}
}
