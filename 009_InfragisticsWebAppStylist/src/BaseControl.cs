/*
 * Gives the preview wrappers their shared members. A subclass must pass its control to
 * SetupControl first, because CategoryName, StyleInfo and ShortcutScriptFilePath all read that
 * stored control, while the other properties return fixed resource-name prefixes.
 */
using System.Web.UI.WebControls;

using Infragistics.Web.UI;
using Infragistics.Web.UI.Framework.AppStyling;

namespace Infragistics.Web.AppStylist
{
	/// <summary>
	/// Represents a base class for a control used for the AppStylist
	/// </summary>
	public class BaseControl
	{
		#region _control field
		/// <summary>
		/// Null until SetupControl runs, so any property that reads it throws a
		/// NullReferenceException before then.
		/// </summary>
		private WebControl _control;
		#endregion

		#region SetupControl
		internal void SetupControl(WebControl control)
		{
			_control = control;
		}
		#endregion

		#region CategoryName
		public string CategoryName
		{
			// This is the runtime type's simple name, so a grid control gives "WebDataGrid".
			get { return _control.GetType().Name; }
		}
		#endregion
		
		#region StyleInfo
		public AppStyleInfo StyleInfo
		{
			// Throws InvalidCastException if the stored control does not implement these
			// interfaces.
			get { return ((IProvideAppStyling)((IControlMain)_control).RunBot).AppStyleInfo; }
		}
		#endregion
		
		#region EmbeddedCssFileDir
		public string EmbeddedCssFileDir
		{
			get { return "Infragistics.Web.AppStylist.Preview.CSS."; }
		}
		#endregion

		#region ShortcutScriptFilePath
		public string ShortcutScriptFilePath
		{
			// For a tree control this gives "...Startup_Scripts.WebDataTree.js".
			get { return "Infragistics.Web.AppStylist.Preview.Startup_Scripts." + CategoryName + ".js"; }
		}
		#endregion

		#region EmbeddedBGImagesDir
		public string EmbeddedBGImagesDir
		{
			get { return "Infragistics.Web.AppStylist.Preview.CSS.Images."; }
		}
		#endregion
		
		#region DefaultImageEmbeddedDir
		public string DefaultImageEmbeddedDir
		{
			get { return "Infragistics.Web.AppStylist.Preview.Default_Images."; }
		}
		#endregion
	}
}
