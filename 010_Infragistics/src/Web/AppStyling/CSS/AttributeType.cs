/*
 * Marks whether a parsed CSS entry holds a rule or a comment.
 */
namespace Infragistics.Web.AppStyling.CSS
{
	public enum AttributeType
	{
		Normal,
		Comment
	}

}
