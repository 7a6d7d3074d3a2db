/*
 * Supplies a drop-down date editor for the property grid. EditValue shows a Calendar inside the
 * editor service's drop-down, and a mouse-up on a hit-tested part of the calendar closes it so the
 * picked date is returned.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms.Design;
using Janus.Windows.CalendarCombo;

namespace Janus.Windows.CalendarCombo.Design
{
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class DateTimeEditor : UITypeEditor
	{
		private IWindowsFormsEditorService wfes;
		private Calendar cal;

		public DateTimeEditor()
		{
		}
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			if (context != null && context.Instance != null && provider != null)
			{
				this.wfes = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
				if (this.wfes != null)
				{
					this.cal = new Calendar();
					this.cal.MouseUp += new System.Windows.Forms.MouseEventHandler(this.HandleMouseUp);
					this.cal.BorderStyle = BorderStyle.None;
					this.cal.SetValue((DateTime)value);
					// DropDownControl blocks until the drop-down closes, so GetValue then reads
					// the date picked while it was open; without a context, instance, provider or
					// service the incoming value is returned unchanged.
					this.wfes.DropDownControl(this.cal);
					value = this.cal.GetValue();
				}
			}
			return value;
		}
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			if (context != null && context.Instance != null)
			{
				return UITypeEditorEditStyle.DropDown;
			}
			return base.GetEditStyle(context);
		}
		private void HandleMouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if (this.wfes != null && this.cal.GetHitTest(e.X, e.Y, false) != null)
			{
				this.wfes.CloseDropDown();
			}
		}
	}
}
