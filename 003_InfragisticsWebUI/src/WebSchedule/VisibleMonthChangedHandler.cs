namespace Infragistics.WebUI.WebSchedule {
	/// <summary>
	/// VisibleMonthChangedEventHandler is the method that will handle the <see cref="WebDateChooser.VisibleMonthChanged"/> event of WebDateChooser.
	/// </summary>
	public delegate void VisibleMonthChangedHandler(object sender, VisibleMonthChangedEventArgs e);
}
