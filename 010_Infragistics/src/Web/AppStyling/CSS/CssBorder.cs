namespace Infragistics.Web.AppStyling.CSS
{
	/// <summary>
	/// The "border" and "border-*" declarations of a CSS class.
	/// </summary>
	public class CssBorder : CssPropertyGroup
	{
		public CssBorder() : base( "border")
		{
		}
	}
}
