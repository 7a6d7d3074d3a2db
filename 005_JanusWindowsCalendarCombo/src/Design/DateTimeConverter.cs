/*
 * Formats DateTime values as short date strings for property display; any other value falls
 * through to the base TypeConverter.
 */
using System;
using System.ComponentModel;
using System.Globalization;

namespace Janus.Windows.CalendarCombo.Design
{
    [EditorBrowsable(EditorBrowsableState.Advanced)]
    [Browsable(false)]
	public class DateTimeConverter : TypeConverter
	{
		public DateTimeConverter()
		{
		}
        public override bool CanConvertTo(ITypeDescriptorContext context, Type type)
        {
            if (type == typeof(DateTime))
            {
                return true;
            }
            return base.CanConvertTo(context, type);
        }
        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            // A DateTime value always yields ToShortDateString, which uses the thread's current
            // culture, whatever destinationType or culture is passed.
            if (value.GetType() == typeof(DateTime))
            {
                return ((DateTime)value).ToShortDateString();
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }
    }
}
