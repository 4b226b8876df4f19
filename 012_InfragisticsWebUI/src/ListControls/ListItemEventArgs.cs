/*
 * Event data that carries one ListItem, which is set at construction and can only be read
 * afterward.
 */
namespace Infragistics.Web.UI.ListControls
{
	using System;

	public class ListItemEventArgs : EventArgs
	{
		private ListItem _item;

		public ListItemEventArgs (ListItem item)
		{
			_item = item;
		}

		public ListItem Item
		{
			get
			{
				return _item;
			}
		}
	}
}
