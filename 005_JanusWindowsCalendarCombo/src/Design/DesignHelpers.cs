using System;
using System.ComponentModel;
using System.Drawing.Design;

namespace Janus.Windows.CalendarCombo
{
	// The editors and converters that CalendarCombo's properties name for the designer; no code of
	// this build calls them, so they keep the behaviour of their base classes.
	internal class DropDownEditor : UITypeEditor
	{
	}

	internal class FlagsEnumConverter : EnumConverter
	{
		public FlagsEnumConverter(Type type)
			: base(type)
		{
		}
	}

	internal class FlagsEnumEditor : UITypeEditor
	{
	}
}

namespace Janus.Windows.CalendarCombo.Design
{
	internal static class DesignHelper
	{
		/// <summary>
		/// Called when a control is sited in a designer. The designer assembly that styles the
		/// selection is not part of this build, so there is nothing to set.
		/// </summary>
		public static void SetSelectedComponentStyle()
		{
		}
	}

	internal class ColorSchemeConverter : StringConverter
	{
	}

	internal class ColorSchemeEditor : UITypeEditor
	{
	}
}
