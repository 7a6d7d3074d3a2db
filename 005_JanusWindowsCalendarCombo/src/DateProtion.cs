/*
 * Models one token of a masked date format and handles its display, typing, stepping and layout.
 * The part's type comes from the first character of its token. InsertKey collects digits in a
 * buffer and checks them against the part's digit count and value range. GetText shows that buffer
 * while Changed is set, and EndEdit parses the buffer into the date and clears it. Increment and
 * Decrement call EndEdit first, step by the given DateIncrements, and clamp the result to the
 * given limit. Calculate and CalculateReversed measure the formatted text to place
 * DrawingRectangle.
 */
using System;
using System.Drawing;
using System.Globalization;

namespace Janus.Windows.CalendarCombo
{
	/// <summary>
	/// One part of a masked CalendarCombo: an editable day, month, year, hour, minute, second or
	/// AM/PM part, or a literal (separator or quoted text). Typed digits stay in an edit buffer until
	/// EndEdit merges them into the date; a digit that would make the part invalid is refused.
	/// </summary>
	internal class DateProtion
	{
		private readonly string format;
		private readonly PortionType type;
		private readonly MaskedValidation validation;
		private readonly bool useCompatibleTextRendering;
		private string buffer = "";
		private Rectangle drawingRectangle;

		public DateProtion(bool isLiteral, string format, MaskedValidation validation, bool useCompatibleTextRendering)
		{
			this.format = format;
			this.validation = validation;
			this.useCompatibleTextRendering = useCompatibleTextRendering;
			// An empty format is also treated as a literal, since TypeOf reads f[0].
			this.type = isLiteral || format.Length == 0 ? PortionType.Literal : TypeOf(format);
		}

		private static PortionType TypeOf(string f)
		{
			switch (f[0])
			{
				// "d" and "dd" are the day number; longer tokens are the day name, which
				// IsSelectable excludes from editing.
				case 'd': return f.Length > 2 ? PortionType.DayOfWeek : PortionType.Day;
				case 'M': return PortionType.Month;
				case 'y': return PortionType.Year;
				case 'h': return PortionType.Hour12;
				case 'H': return PortionType.Hour24;
				case 'm': return PortionType.Minute;
				case 's': return PortionType.Second;
				case 't': return PortionType.AmPm;
				default: return PortionType.Literal;
			}
		}

		public PortionType Type
		{
			get { return this.type; }
		}

		public bool IsSelectable
		{
			get { return this.type != PortionType.Literal && this.type != PortionType.DayOfWeek; }
		}

		public bool Selected { get; set; }

		/// <summary>Set while the part holds typed text not yet merged into the date.</summary>
		public bool Changed { get; set; }

		public Rectangle DrawingRectangle
		{
			get { return this.drawingRectangle; }
		}

		public bool HasFourDigits
		{
			get { return this.type == PortionType.Year && this.format.Length > 2; }
		}

		private int MaxDigits
		{
			// Only a year token longer than two letters takes four digits; every other part takes
			// two.
			get { return this.type == PortionType.Year ? (this.HasFourDigits ? 4 : 2) : 2; }
		}

		private int MaxValue
		{
			get
			{
				switch (this.type)
				{
					case PortionType.Day: return 31;
					case PortionType.Month:
					case PortionType.Hour12: return 12;
					case PortionType.Hour24: return 23;
					case PortionType.Year: return 9999;
					// Minute and second, along with any other type that reaches here, top out at
					// 59.
					default: return 59;
				}
			}
		}

		private int MinValue
		{
			get
			{
				switch (this.type)
				{
					case PortionType.Day:
					case PortionType.Month:
					case PortionType.Hour12: return 1;
					// A two-digit year may be 00, but a four-digit year must be at least 0001.
					case PortionType.Year: return this.HasFourDigits ? 1 : 0;
					default: return 0;
				}
			}
		}

		/// <summary>True when no further digit can be typed into this part.</summary>
		public bool IsComplete
		{
			get
			{
				if (this.buffer.Length == 0)
					return false;
				if (this.type == PortionType.AmPm || this.buffer.Length >= this.MaxDigits)
					return true;
				// Complete when any further digit would exceed the maximum. For example, a month
				// buffer of "2" gives 20 > 12, so it is complete, while "1" gives 10 and still
				// allows 10 to 12.
				return int.Parse(this.buffer) * 10 > this.MaxValue;
			}
		}

		/// <summary>The text shown for the date: the typed text while editing, nothing for a null date.</summary>
		public string GetText(DateTime value, bool isNull)
		{
			if (this.Changed && this.buffer.Length > 0)
				return this.buffer;
			if (isNull)
				return "";
			return this.Format(value);
		}

		private string Format(DateTime value)
		{
			if (this.type == PortionType.Literal)
			{
				// In format strings "/" and ":" stand for the culture's separators, so literals
				// show the current culture's ones.
				if (this.format == "/")
					return DateTimeFormatInfo.CurrentInfo.DateSeparator;
				if (this.format == ":")
					return DateTimeFormatInfo.CurrentInfo.TimeSeparator;
				return this.format;
			}
			// A one-letter format such as "d" would be read as a standard format string, so the
			// "%" prefix makes it a custom specifier.
			return value.ToString(this.format.Length == 1 ? "%" + this.format : this.format, CultureInfo.CurrentCulture);
		}

		/// <summary>Takes a typed key; returns false when the key is refused.</summary>
		public bool InsertKey(char key, DateTime value)
		{
			if (!this.IsSelectable)
				return false;
			if (this.type == PortionType.AmPm)
			{
				DateTimeFormatInfo info = DateTimeFormatInfo.CurrentInfo;
				string text = null;
				// Compares the key with the first letter of each designator, ignoring case; AM is
				// checked first, so it wins if both designators start alike.
				if (info.AMDesignator.Length > 0 && char.ToUpper(key) == char.ToUpper(info.AMDesignator[0]))
					text = info.AMDesignator;
				else if (info.PMDesignator.Length > 0 && char.ToUpper(key) == char.ToUpper(info.PMDesignator[0]))
					text = info.PMDesignator;
				if (text == null)
					return false;
				this.buffer = text;
				this.Changed = true;
				return true;
			}
			if (key < '0' || key > '9')
				return false;
			// A complete part starts again with the new digit.
			string typed = (this.IsComplete ? "" : this.buffer) + key;
			int n = int.Parse(typed);
			// For a month: buffer "1" plus '3' gives 13 > 12 and is refused. A lone "0" is
			// accepted as a prefix, but "00" reaches two digits below the minimum of 1 and is
			// refused.
			if (typed.Length > this.MaxDigits || n > this.MaxValue || typed.Length == this.MaxDigits && n < this.MinValue)
				return false;
			this.buffer = typed;
			this.Changed = true;
			return true;
		}

		/// <summary>Merges the typed text into the date and empties the buffer.</summary>
		public DateTime EndEdit(DateTime value)
		{
			string text = this.buffer;
			bool changed = this.Changed;
			this.buffer = "";
			this.Changed = false;
			// The buffer is cleared before parsing, so typed text is dropped even when the merge
			// fails.
			if (!changed || text.Length == 0)
				return value;
			try
			{
				if (this.type == PortionType.AmPm)
				{
					bool pm = text == DateTimeFormatInfo.CurrentInfo.PMDesignator;
					// Shifts by 12 hours only when the typed designator disagrees with the current
					// half of the day.
					if (pm != value.Hour >= 12)
						return value.AddHours(pm ? 12 : -12);
					return value;
				}
				int n = int.Parse(text);
				TimeSpan time = value.TimeOfDay;
				switch (this.type)
				{
					case PortionType.Day:
						// The day is clamped into 1 to the month's length, so 31 typed in April
						// gives 30 and 0 gives 1.
						return new DateTime(value.Year, value.Month, Math.Min(Math.Max(n, 1), DateTime.DaysInMonth(value.Year, value.Month))) + time;
					case PortionType.Month:
						if (n < 1)
							return value;
						// Month 0 leaves the value unchanged; otherwise the day is clamped, so
						// January 31 with month 2 becomes the last day of February.
						return new DateTime(value.Year, n, Math.Min(value.Day, DateTime.DaysInMonth(value.Year, n))) + time;
					case PortionType.Year:
						if (text.Length <= 2)
							n = CultureInfo.CurrentCulture.Calendar.ToFourDigitYear(n);
						if (n < 1)
							return value;
						return new DateTime(n, value.Month, Math.Min(value.Day, DateTime.DaysInMonth(n, value.Month))) + time;
					case PortionType.Hour12:
						// The n % 12 step maps a typed 12 to 0, and the current half of the day
						// adds 12 back, so 12 typed at 15:00 gives 12:00 and at 03:00 gives 00:00.
						return value.Date + new TimeSpan(n % 12 + (value.Hour >= 12 ? 12 : 0), value.Minute, value.Second);
					case PortionType.Hour24:
						return value.Date + new TimeSpan(n, value.Minute, value.Second);
					case PortionType.Minute:
						return value.Date + new TimeSpan(value.Hour, n, value.Second);
					case PortionType.Second:
						return value.Date + new TimeSpan(value.Hour, value.Minute, n);
				}
			}
			catch (ArgumentException)
			{
			}
			// A date that cannot be built leaves the value unchanged.
			return value;
		}

		/// <summary>Empties the buffer, so editing starts from the value (typed text waits for OnLeave).</summary>
		public void ResetEdit(DateTime value)
		{
			// With OnLeave validation the typed text is kept until the part is left, so a reset
			// does not discard it.
			if (this.validation == MaskedValidation.OnLeave && this.Changed)
				return;
			this.buffer = "";
			this.Changed = false;
		}

		public DateTime Increment(DateTime value, DateIncrements increments, DateTime max)
		{
			// Pending typed text is merged first, so the step starts from what the user sees.
			DateTime v = this.EndEdit(value);
			try
			{
				DateTime r = this.Step(v, 1, increments);
				// A result above max is clamped, and stepping past the DateTime range also yields
				// max.
				return r > max ? max : r;
			}
			catch (ArgumentOutOfRangeException)
			{
				return max;
			}
		}

		public DateTime Decrement(DateTime value, DateIncrements increments, DateTime min)
		{
			DateTime v = this.EndEdit(value);
			try
			{
				DateTime r = this.Step(v, -1, increments);
				return r < min ? min : r;
			}
			catch (ArgumentOutOfRangeException)
			{
				return min;
			}
		}

		private DateTime Step(DateTime v, int sign, DateIncrements inc)
		{
			switch (this.type)
			{
				case PortionType.Day:
				case PortionType.DayOfWeek: return v.AddDays(sign * inc.dayIncrement);
				case PortionType.Month: return v.AddMonths(sign * inc.monthIncrement);
				case PortionType.Year: return v.AddYears(sign * inc.yearIncrement);
				case PortionType.Hour12:
				case PortionType.Hour24: return v.AddHours(sign * inc.hourIncrement);
				case PortionType.Minute: return v.AddMinutes(sign * inc.minuteIncrement);
				case PortionType.Second: return v.AddSeconds(sign * inc.secondIncrement);
				// AM/PM ignores the increments and flips the half of the day.
				case PortionType.AmPm: return v.AddHours(v.Hour < 12 ? 12 : -12);
				default: return v;
			}
		}

		/// <summary>Places the part at x (left edge), as wide as its text for the value.</summary>
		public void Calculate(Graphics g, Font font, int x, int y, int height, DateTime value)
		{
			int width = this.Measure(g, font, value);
			this.drawingRectangle = new Rectangle(x, y, width, height);
		}

		/// <summary>Places the part so that it ends at x (right-to-left layout).</summary>
		public void CalculateReversed(Graphics g, Font font, int x, int y, int height, DateTime value)
		{
			int width = this.Measure(g, font, value);
			// Here x is the right edge, so the rectangle starts width pixels to its left.
			this.drawingRectangle = new Rectangle(x - width, y, width, height);
		}

		private int Measure(Graphics g, Font font, DateTime value)
		{
			string text = this.Format(value);
			// Empty text gets zero width.
			if (text.Length == 0)
				return 0;
			using (StringFormat f = new StringFormat(!this.useCompatibleTextRendering))
			{
				f.SetSingleLine(true);
				// The width is rounded up, and selectable parts get 1 extra pixel.
				return (int)Math.Ceiling(f.MeasureString(g, text, font, 0).Width) + (this.IsSelectable ? 1 : 0);
			}
		}
	}
}
