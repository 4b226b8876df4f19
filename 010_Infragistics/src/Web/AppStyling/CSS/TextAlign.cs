namespace Infragistics.Web.AppStyling.CSS
{
	/// <summary>
	/// Values of the CSS "text-align" property.
	/// </summary>
	public enum TextAlign
	{
		NotSet,
		Left,
		Right,
		Center,
		Justify
	}
}
