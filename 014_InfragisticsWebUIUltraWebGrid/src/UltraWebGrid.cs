using System.ComponentModel.Design;
using System.Web.UI.WebControls;

namespace Infragistics.WebUI.UltraWebGrid
{
	/// <summary>
	/// The grid control. Its sub-objects, such as the image URLs, belong to it and tell it when
	/// they change.
	/// </summary>
	public class UltraWebGrid : WebControl
	{
		private UltraGridLayout displayLayout;

		/// <summary>
		/// The layout of the grid: its defaults, styles, images and pager.
		/// </summary>
		public UltraGridLayout DisplayLayout
		{
			get
			{
				if (this.displayLayout == null)
					this.displayLayout = new UltraGridLayout(this);
				return this.displayLayout;
			}
		}

		/// <summary>
		/// Tells the designer that hosts the grid that the grid has changed, so the change is
		/// persisted. Outside a designer it does nothing.
		/// </summary>
		internal void RaiseComponentChanged()
		{
			if (this.Site == null || !this.Site.DesignMode)
				return;
			IComponentChangeService changeService = this.Site.GetService(typeof(IComponentChangeService)) as IComponentChangeService;
			if (changeService != null)
			{
				changeService.OnComponentChanging(this, null);
				changeService.OnComponentChanged(this, null, null, null);
			}
		}
	}
}
