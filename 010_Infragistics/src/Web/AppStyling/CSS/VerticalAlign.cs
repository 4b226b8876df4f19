namespace Infragistics.Web.AppStyling.CSS
{
	/// <summary>
	/// Values of the CSS "vertical-align" property; "_" stands for the "-" of the CSS name.
	/// </summary>
	public enum VerticalAlign
	{
		NotSet,
		Baseline,
		Sub,
		Super,
		Top,
		Text_Top,
		Middle,
		Bottom,
		Text_Bottom
	}
}
