namespace Infragistics.WebUI.UltraWebGrid
{
	/// <summary>
	/// The style of a part of the grid, such as its frame, headers or rows.
	/// </summary>
	public class GridItemStyle : Infragistics.WebUI.Shared.Style
	{
	}

	/// <summary>
	/// A row of the grid.
	/// </summary>
	public class UltraGridRow
	{
	}

	/// <summary>
	/// A cell of a grid row.
	/// </summary>
	public class UltraGridCell
	{
	}
}
