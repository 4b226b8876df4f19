using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Infragistics.WebUI.UltraWebListbar
{
	/// <summary>
	/// A type editor that shows a drop down of the ways an item's image can be aligned to its text.
	/// </summary>
	public sealed class TextAlignEditor : UITypeEditor
	{
		private IWindowsFormsEditorService edSvc;

		/// <summary>
		/// Overridden. A drop down when there is an instance being edited.
		/// </summary>
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			if (context != null && context.Instance != null)
				return UITypeEditorEditStyle.DropDown;
			return base.GetEditStyle(context);
		}

		/// <summary>
		/// Overridden. Shows the alignments and returns the one highlighted when the drop down closes.
		/// </summary>
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			if (context != null && context.Instance != null && provider != null)
			{
				this.edSvc = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
				if (this.edSvc != null)
				{
					ListBox list = new ListBox();
					list.BorderStyle = BorderStyle.None;
					list.Items.AddRange(new object[] { "left", "right", "top", "middle", "bottom" });
					list.SelectedItem = value;
					list.Click += new EventHandler(this.OnListClick);
					this.edSvc.DropDownControl(list);
					if (list.SelectedItem != null)
						value = list.SelectedItem;
				}
			}
			return value;
		}

		private void OnListClick(object sender, EventArgs e)
		{
			this.edSvc.CloseDropDown();
		}
	}
}
