using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Infragistics.WebUI.Design
{
	/// <summary>
	/// Base of the editors that offer a property's values in a drop-down list with an edit box.
	/// A derived editor gives the list; the entry picked from the list, or typed in the edit box,
	/// goes through <see cref="ValidateEditItem"/> before it becomes the value.
	/// </summary>
	public abstract class UITypeEditorListBase : UITypeEditor
	{
		private object[] listItems = new object[0];

		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			return UITypeEditorEditStyle.DropDown;
		}

		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			IWindowsFormsEditorService service = provider == null ? null : provider.GetService(typeof(IWindowsFormsEditorService)) as IWindowsFormsEditorService;
			if (service == null)
				return value;

			object currentEntry = value;
			this.listItems = this.GetListItems(context, provider, value, ref currentEntry);

			bool cancelled = false;
			ComboBox list = new ComboBox();
			list.DropDownStyle = ComboBoxStyle.Simple;
			list.Height = 150;
			list.Items.AddRange(this.listItems);
			list.SelectedIndex = Array.IndexOf(this.listItems, currentEntry);
			if (list.SelectedIndex < 0 && currentEntry != null)
				list.Text = currentEntry.ToString();
			list.SelectionChangeCommitted += delegate { service.CloseDropDown(); };
			list.KeyDown += delegate(object sender, KeyEventArgs e)
			{
				if (e.KeyCode == Keys.Escape)
					cancelled = true;
				if (e.KeyCode == Keys.Escape || e.KeyCode == Keys.Enter)
					service.CloseDropDown();
			};

			service.DropDownControl(list);
			if (cancelled)
				return value;

			object entry = list.SelectedIndex >= 0 ? list.SelectedItem : list.Text;
			return this.ValidateEditItem(context, provider, value, entry);
		}

		/// <summary>
		/// Gives the entries of the list; <paramref name="currentEntry"/> may be set to the entry
		/// that stands for the current value.
		/// </summary>
		protected abstract object[] GetListItems(ITypeDescriptorContext context, IServiceProvider provider, object value, ref object currentEntry);

		/// <summary>
		/// Gives the new value for the entry picked or typed. By default only an entry of the
		/// list is taken; any other text keeps the current value.
		/// </summary>
		protected virtual object ValidateEditItem(ITypeDescriptorContext context, IServiceProvider provider, object value, object selectedEntry)
		{
			return Array.IndexOf(this.listItems, selectedEntry) >= 0 ? selectedEntry : value;
		}
	}
}
