#region using directives

using System;
using System.Collections;
using System.IO;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.Web.UI.Framework.AppStyling;

#endregion

namespace Infragistics.Web.UI.Framework.Design
{
	/// <summary>
	/// The app styling manager used in the designer: it knows the controls on the design surface
	/// so that all of them can be redrawn when the style settings change.
	/// </summary>
	public class AppStylingManagerDesign : AppStylingManager
	{
		internal static DesignConfigFileManager configFileManager = new DesignConfigFileManager();

		private ArrayList controls = new ArrayList();

		public AppStylingManagerDesign(WebControl control)
			: base(control)
		{
			DesignMode = true;
		}

		public void AddControl(IProvideAppStyling control)
		{
			if (!controls.Contains(control))
				controls.Add(control);
		}
	}

	/// <summary>
	/// Redraws the controls of a page on the design surface.
	/// </summary>
	internal class DesignConfigFileManager
	{
		public void UpdateAllDesignControls(Control parent)
		{
			if (parent == null)
				return;

			foreach (Control control in parent.Controls)
			{
				IControlMain main = control as IControlMain;
				if (main != null)
					main.RunBot.StyleBot.RefreshDesignTimeControl();

				UpdateAllDesignControls(control);
			}
		}
	}
}

namespace Infragistics.Web.Design
{
	/// <summary>
	/// The writer that a control renders into on the design surface; it writes plain HTML.
	/// </summary>
	public class DesignTimeHtmlTextWriter : System.Web.UI.HtmlTextWriter
	{
		public DesignTimeHtmlTextWriter(TextWriter writer)
			: base(writer)
		{
		}

		public DesignTimeHtmlTextWriter(TextWriter writer, string tabString)
			: base(writer, tabString)
		{
		}
	}
}
