namespace Infragistics.Web.AppStyling.CSS
{
	/// <summary>
	/// The "font" and "font-*" declarations of a CSS class.
	/// </summary>
	public class CssFont : CssPropertyGroup
	{
		public CssFont() : base( "font")
		{
		}
	}
}
