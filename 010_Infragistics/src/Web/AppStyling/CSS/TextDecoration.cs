namespace Infragistics.Web.AppStyling.CSS
{
	/// <summary>
	/// Values of the CSS "text-decoration" property; "_" stands for the "-" of the CSS name.
	/// </summary>
	public enum TextDecoration
	{
		NotSet,
		None,
		Underline,
		Overline,
		Line_Through,
		Blink
	}
}
