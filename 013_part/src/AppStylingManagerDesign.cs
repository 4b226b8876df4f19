using System.Web.UI.WebControls;

namespace Infragistics.WebUI.Shared.AppStyling
{
	/// <summary>
	/// The app styling manager that <see cref="AppStylingManager.Settings"/> loads by name from
	/// this design assembly when there is no request (in the designer). It is the framework's
	/// design-time manager under the name the shared assembly looks for.
	/// </summary>
	public class AppStylingManagerDesign : Infragistics.Web.UI.Framework.Design.AppStylingManagerDesign
	{
		public AppStylingManagerDesign(WebControl control) : base(control)
		{
		}
	}
}
