using System;
using System.Drawing;

namespace Janus.Windows.CalendarCombo
{
	/// <summary>Border drawn around the control.</summary>
	public enum BorderStyle
	{
		None,
		Flat,
		Raised,
		Sunken,
		SunkenLight3D
	}

	/// <summary>Format of the date and time shown in the control.</summary>
	public enum DateFormat
	{
		Short,
		Long,
		Time,
		DateTime,
		Custom
	}

	/// <summary>The date portion selected for editing.</summary>
	public enum DatePortion
	{
		None,
		Day,
		Month,
		Year,
		Hour,
		Minute,
		Second
	}

	/// <summary>What a part of the format stands for.</summary>
	internal enum PortionType
	{
		Literal,
		DayOfWeek,
		Day,
		Month,
		Year,
		Hour12,
		Hour24,
		Minute,
		Second,
		AmPm
	}

	public enum EditStyle
	{
		Masked,
		Free
	}

	/// <summary>When the typed parts of a masked control become its value.</summary>
	public enum MaskedValidation
	{
		OnChange,
		OnLeave
	}

	public enum HoverMode
	{
		None
	}

	[Flags]
	public enum ThemedArea
	{
		None = 0,
		Border = 1,
		DropDownButton = 2,
		SpinButtons = 4,
		DropDownCalendar = 8,
		All = Border | DropDownButton | SpinButtons | DropDownCalendar
	}

	public enum VisualStyle
	{
		Standard,
		Office2003,
		VS2005,
		Office2007,
		Office2010,
		VS2010,
		Default
	}

	public enum OfficeColorScheme
	{
		Default,
		Blue,
		Silver,
		SilverAndOnyx,
		Custom
	}

	public enum Office2007ColorScheme
	{
		Default,
		Blue,
		Silver,
		Black,
		Custom
	}

	/// <summary>Steps of the up-down buttons, the arrow keys and the mouse wheel.</summary>
	internal class DateIncrements
	{
		public int yearIncrement = 1;
		public int monthIncrement = 1;
		public int dayIncrement = 1;
		public int hourIncrement = 1;
		public int minuteIncrement = 5;
		public int secondIncrement = 5;
	}

	public delegate void ParseEventHandler(object sender, ParseEventArgs e);

	/// <summary>Data of the Parse event: handlers may change the value or the null state before it is applied.</summary>
	public class ParseEventArgs : EventArgs
	{
		public ParseEventArgs(string text, DateTime value, bool isNullDate)
		{
			this.Text = text;
			this.Value = value;
			this.IsNullDate = isNullDate;
		}

		public string Text { get; private set; }
		public DateTime Value { get; set; }
		public bool IsNullDate { get; set; }
	}

	internal interface IControlStyleOwner
	{
		Pen FlatBorderPen { get; }
		CalendarCombo CalendarCombo { get; }
		void OnControlStyleChanged();
	}

	internal interface IDropDownOwner
	{
		void OnDropListHide(bool cancel);
	}
}
