using System.ComponentModel;
using Infragistics.WebUI.Shared;

namespace Infragistics.WebUI.UltraWebGrid
{
	/// <summary>
	/// The paging settings of a grid's layout, kept in the pager's view state.
	/// </summary>
	public class Pager : WebComponentBase
	{
		public Pager()
		{
		}

		/// <summary>
		/// The layout that the pager pages.
		/// </summary>
		protected UltraGridLayout Layout { get; set; }

		/// <summary>
		/// Whether the rows are shown a page at a time.
		/// </summary>
		[DefaultValue(false), NotifyParentProperty(true)]
		public virtual bool AllowPaging
		{
			get
			{
				object value = this.ViewState["AllowPaging"];
				return value != null && (bool)value;
			}
			set { this.ViewState["AllowPaging"] = value; }
		}
	}
}
