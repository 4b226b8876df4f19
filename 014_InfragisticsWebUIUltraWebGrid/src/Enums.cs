namespace Infragistics.WebUI.UltraWebGrid
{
	/// <summary>
	/// Whether the user can resize columns or rows.
	/// </summary>
	public enum AllowSizing
	{
		Fixed,
		Free
	}

	/// <summary>
	/// Whether the user can sort a band.
	/// </summary>
	public enum AllowSorting
	{
		Yes,
		No
	}

	/// <summary>
	/// What clicking a column header does.
	/// </summary>
	public enum HeaderClickAction
	{
		Select,
		Sort
	}

	/// <summary>
	/// Whether the borders of adjacent cells collapse into one border.
	/// </summary>
	public enum BorderCollapse
	{
		Collapse,
		Separate
	}

	/// <summary>
	/// Whether a margin of the grid, such as the column headers or footers, is shown.
	/// </summary>
	public enum ShowMarginInfo
	{
		Yes,
		No
	}

	/// <summary>
	/// The lines drawn between the cells of the grid.
	/// </summary>
	public enum UltraGridLines
	{
		None,
		Horizontal,
		Vertical,
		Both
	}

	/// <summary>
	/// Whether row selectors are shown.
	/// </summary>
	public enum RowSelectors
	{
		Yes,
		No
	}

	/// <summary>
	/// Which margins of the grid stay in place while its rows scroll.
	/// </summary>
	public enum StationaryMargins
	{
		No,
		Header,
		Footer,
		HeaderAndFooter
	}

	/// <summary>
	/// Whether column widths follow their contents or are fixed.
	/// </summary>
	public enum TableLayout
	{
		Auto,
		Fixed
	}

	/// <summary>
	/// How the grid loads its rows on demand; NotSet loads them all with the page.
	/// </summary>
	public enum XmlLoadOnDemandType
	{
		NotSet,
		Accumulative
	}
}
