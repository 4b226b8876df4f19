namespace Infragistics.Web.AppStyling.CSS
{
	/// <summary>
	/// The "background" and "background-*" declarations of a CSS class.
	/// </summary>
	public class CssBackground : CssPropertyGroup
	{
		public CssBackground() : base( "background")
		{
		}
	}
}
