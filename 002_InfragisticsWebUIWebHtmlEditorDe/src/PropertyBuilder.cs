using System.ComponentModel;
using System.Windows.Forms;
using Infragistics.WebUI.Design;

namespace Infragistics.WebUI.WebHtmlEditor.Design
{
	/// <summary>
	/// The property builder of the HTML editor: its properties in the quick design dialog.
	/// </summary>
	public class PropertyBuilder : ComponentEditor
	{
		public override bool EditComponent(ITypeDescriptorContext context, object component)
		{
			using (QuickDesignDialog dialog = new QuickDesignDialog(component as System.Web.UI.Control, null, component.GetType().Name))
			{
				return dialog.ShowDialog() == DialogResult.OK;
			}
		}
	}
}
