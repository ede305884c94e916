using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace WELRONEX.MetaDraw
{
	/// <summary>
	/// Property-grid editor for [Flags] enums: a drop-down list with one check box per single-bit member.
	/// </summary>
	public class EnumFlagsEditor : UITypeEditor
	{
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			return UITypeEditorEditStyle.DropDown;
		}

		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			var service = provider == null ? null : (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
			if (service == null || value == null || !value.GetType().IsEnum) return value;

			Type enumType = value.GetType();
			long current = Convert.ToInt64(value);
			using (var list = new CheckedListBox { CheckOnClick = true, BorderStyle = BorderStyle.None })
			{
				foreach (object member in Enum.GetValues(enumType))
				{
					long bits = Convert.ToInt64(member);
					// Only single-bit members get a box; None, All and combinations follow from them.
					if (bits == 0 || (bits & (bits - 1)) != 0) continue;
					list.Items.Add(member, (current & bits) == bits);
				}
				service.DropDownControl(list);

				long result = 0;
				foreach (object member in list.CheckedItems) result |= Convert.ToInt64(member);
				return Enum.ToObject(enumType, result);
			}
		}
	}
}
