namespace Infragistics.WebUI.WebCombo
{
	using System;
	using Infragistics.WebUI.UltraWebGrid;

	/// <summary>
	/// Arguments for the SelectedRowChanged event.
	/// </summary>
	public class SelectedRowChangedEventArgs : EventArgs
	{
		private UltraGridRow _row;
		private UltraGridCell _cell;

		/// <summary>
		/// The UltraGridRow object that represents the selected row.
		/// </summary>
		public UltraGridRow Row { get { return _row; }}
		
		/// <summary>
		/// The UltraGridCell object that kicked-off the event.
		/// </summary>
		public UltraGridCell Cell { get { return _cell;}}

		/// <summary>
		/// Both arguments may be null. The constructor stores them unchecked, and the event
		/// consumer must handle that.
		/// </summary>
		internal SelectedRowChangedEventArgs( UltraGridRow row, UltraGridCell cell )
		{
			_row = row;
			_cell = cell;
		}
	}

	/// <summary>
	/// Arguments passed on WebCombo events that can be cancelled.
	/// </summary>
	public class WebComboEventArgs : EventArgs
	{
		/// <summary>
		/// This starts as false, so handlers must opt in to cancelling the action, and the raiser
		/// reads the flag back after they run.
		/// </summary>
		private bool cancel;

		private WebCombo _combo;

		/// <summary>
		/// Gets/Sets whether the action that caused this event to occur will be cancelled.
		/// </summary>
		public virtual bool Cancel
		{
			get
			{
				return this.cancel;
			}
			set
			{
				this.cancel = value;
			}
		}

		/// <summary>
		/// The WebCombo object that kicked-off the event.
		/// </summary>
		public WebCombo Combo { get { return _combo;}}

		internal WebComboEventArgs( WebCombo combo )
		{
			_combo = combo;
		}
	}
}
