using System.ComponentModel;

namespace Infragistics.WebUI.UltraWebListbar
{
	/// <summary>
	/// Converts an item's Tag from the text written in the page or the property grid, and back.
	/// </summary>
	public class TagConverter : StringConverter
	{
	}
}
