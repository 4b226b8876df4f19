using Infragistics.Web.UI.Framework;

namespace Infragistics.Web.UI.ListControls
{
	/// <summary>
	/// An item of a list control.
	/// </summary>
	public class ListItem : CollectionUIObject
	{
		public ListItem()
		{
		}
	}
}
