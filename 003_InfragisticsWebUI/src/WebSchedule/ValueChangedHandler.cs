namespace Infragistics.WebUI.WebSchedule
{
	/// <summary>
	/// ValueChangedEventHandler is the method that will handle the <see cref="WebDateChooser.ValueChanged"/> event of WebDateChooser.
	/// </summary>
	public delegate void ValueChangedHandler(object sender, ValueChangedEventArgs e);    
}
