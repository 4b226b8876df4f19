using System.Web.UI.WebControls;
using Infragistics.WebUI.Shared;

namespace Infragistics.WebUI.WebCombo
{
	/// <summary>
	/// What the combo's renderers and its drop-down layout work on: the combo, the grid of its
	/// drop-down and the drop-down's own settings, which are kept in view state.
	/// </summary>
	internal class RenderProps : WebComponentBase
	{
		internal readonly WebCombo combo;
		internal readonly UltraWebGrid.UltraWebGrid grid = new UltraWebGrid.UltraWebGrid();

		internal RenderProps(WebCombo combo)
		{
			this.combo = combo;
		}

		/// <summary>
		/// The name of the hidden data field: the combo's unique ID, under which the page hands
		/// the posted value back to the combo.
		/// </summary>
		internal string Name
		{
			get { return this.combo.UniqueID; }
		}

		/// <summary>
		/// The directory of the images, that of the drop-down grid.
		/// </summary>
		internal string ImageDirectory
		{
			get { return this.grid.DisplayLayout.Images.ImageDirectory; }
		}

		internal string Version
		{
			get { return (string)this.ViewState["Version"]; }
			set { this.ViewState["Version"] = value; }
		}

		internal string BaseTableName
		{
			get { return (string)this.ViewState["BaseTableName"]; }
			set { this.ViewState["BaseTableName"] = value; }
		}

		internal Unit DropdownWidth
		{
			get { object value = this.ViewState["DropdownWidth"]; return value == null ? Unit.Pixel(325) : (Unit)value; }
			set { this.ViewState["DropdownWidth"] = value; }
		}

		internal Unit DropdownHeight
		{
			get { object value = this.ViewState["DropdownHeight"]; return value == null ? Unit.Pixel(130) : (Unit)value; }
			set { this.ViewState["DropdownHeight"] = value; }
		}
	}
}
