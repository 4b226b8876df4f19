using System.Collections.Generic;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.WebUI.WebHtmlEditor.Design;

namespace Infragistics.WebUI.WebHtmlEditor
{
	/// <summary>
	/// The HTML editor control, with its toolbar.
	/// </summary>
	[Designer(typeof(WebHtmlEditorDesigner)), Editor(typeof(PropertyBuilder), typeof(ComponentEditor))]
	public class WebHtmlEditor : WebControl
	{
		private Toolbar toolbar = new Toolbar();

		[PersistenceMode(PersistenceMode.InnerProperty), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Toolbar Toolbar
		{
			get { return this.toolbar; }
		}
	}

	/// <summary>
	/// The toolbar of a <see cref="WebHtmlEditor"/>.
	/// </summary>
	public class Toolbar
	{
		private List<BaseToolbarItem> items = new List<BaseToolbarItem>();

		[PersistenceMode(PersistenceMode.InnerProperty), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public List<BaseToolbarItem> Items
		{
			get { return this.items; }
		}
	}

	/// <summary>
	/// Base of the items of a <see cref="Toolbar"/>.
	/// </summary>
	public class BaseToolbarItem
	{
	}
}
