namespace Infragistics.Web.AppStyling.CSS
{
	/// <summary>
	/// A group of CSS properties that takes its declarations one at a time and writes them back
	/// out through ToString.
	/// </summary>
	public interface ICssStyleAttribute
	{
		/// <summary>
		/// Takes one declaration of the group; prop2 and prop3 are the second and third parts of
		/// its keyword, e.g. "top" and "color" for "border-top-color", or empty.
		/// </summary>
		void SetProperty( CssAttribute attribute, string prop2, string prop3);
	}
}
