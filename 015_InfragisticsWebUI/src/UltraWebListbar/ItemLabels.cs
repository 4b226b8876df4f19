using Infragistics.WebUI.Shared;

namespace Infragistics.WebUI.UltraWebListbar
{
	/// <summary>
	/// Holds the label texts of an item in its own state, saved with the item.
	/// </summary>
	public class ItemLabels : WebComponentBase
	{
		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="isTrackingViewState">Indicates if the owner is tracking ViewState changes.</param>
		public ItemLabels(bool isTrackingViewState)
		{
			if (isTrackingViewState)
				this.TrackViewState();
		}
	}
}
