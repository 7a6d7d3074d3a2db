using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Janus.Windows.CalendarCombo
{
	/// <summary>Opens the drop-down calendar's properties in a property grid.</summary>
	internal class DropDownEditor : UITypeEditor
	{
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			return UITypeEditorEditStyle.Modal;
		}

		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			using (Form f = new Form())
			{
				f.Text = "DropDownCalendar";
				f.StartPosition = FormStartPosition.CenterParent;
				f.Controls.Add(new PropertyGrid { Dock = DockStyle.Fill, SelectedObject = value });
				f.ShowDialog();
			}
			if (context != null)
				context.OnComponentChanged();
			return value;
		}
	}

	/// <summary>Shows a flags value ("Border, DropDownButton") and reads it back.</summary>
	internal class FlagsEnumConverter : EnumConverter
	{
		public FlagsEnumConverter(Type type)
			: base(type)
		{
		}

		public override bool GetStandardValuesSupported(ITypeDescriptorContext context)
		{
			return false;
		}
	}

	/// <summary>Edits a flags value with a list of check boxes.</summary>
	internal class FlagsEnumEditor : UITypeEditor
	{
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			return UITypeEditorEditStyle.DropDown;
		}

		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			IWindowsFormsEditorService service = provider == null ? null : (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
			if (service == null || value == null)
				return value;
			Type type = value.GetType();
			int current = Convert.ToInt32(value);
			CheckedListBox list = new CheckedListBox { CheckOnClick = true, BorderStyle = System.Windows.Forms.BorderStyle.None };
			foreach (object v in Enum.GetValues(type))
			{
				int bits = Convert.ToInt32(v);
				// Only single flags are listed; None and the combinations follow from them.
				if (bits != 0 && (bits & (bits - 1)) == 0)
					list.Items.Add(v, (current & bits) == bits);
			}
			service.DropDownControl(list);
			int result = 0;
			foreach (object v in list.CheckedItems)
				result |= Convert.ToInt32(v);
			list.Dispose();
			return Enum.ToObject(type, result);
		}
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

	/// <summary>Lists the colour schemes of the control's VisualStyleManager.</summary>
	internal class ColorSchemeConverter : StringConverter
	{
		public override bool GetStandardValuesSupported(ITypeDescriptorContext context)
		{
			return true;
		}

		public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
		{
			System.Collections.ArrayList names = new System.Collections.ArrayList();
			Janus.Windows.Common.ISupportVisualStyles owner = context == null ? null : context.Instance as Janus.Windows.Common.ISupportVisualStyles;
			if (owner != null && owner.VisualStyleManager != null)
				foreach (Janus.Windows.Common.JanusColorScheme s in owner.VisualStyleManager.ColorSchemes)
					names.Add(s.Name);
			return new StandardValuesCollection(names);
		}
	}

	/// <summary>The scheme names come from ColorSchemeConverter's list, so the grid's drop-down is enough.</summary>
	internal class ColorSchemeEditor : UITypeEditor
	{
	}
}
