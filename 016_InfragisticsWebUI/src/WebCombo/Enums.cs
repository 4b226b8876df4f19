namespace Infragistics.WebUI.WebCombo
{
	/// <summary>
	/// How the rows of the drop-down are loaded on demand.
	/// </summary>
	public enum ComboLoadOnDemandType
	{
		/// <summary>
		/// The rows come with the page.
		/// </summary>
		Synchronous,
		/// <summary>
		/// Rows are fetched in the background and added to those already loaded.
		/// </summary>
		Accumulative
	}

	/// <summary>
	/// How the combo completes what the user types.
	/// </summary>
	public enum TypeAhead
	{
		NotSet,
		Suggest,
		Extended
	}
}
