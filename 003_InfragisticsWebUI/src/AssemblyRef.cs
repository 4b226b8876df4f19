/// <summary>
/// Holds compile-time string constants for resource names and assembly-qualified type names, so
/// they can be used directly as attribute arguments.
/// </summary>
internal class AssemblyRef
{
	public const string BaseResourceName = "Infragistics.WebUI.WebSchedule.strings";

	/// <summary>
	/// Private suffix appended to each assembly-qualified name below, so all of them bind to one
	/// version, culture and public key token.
	/// </summary>
	private const string AssemblyVersionString ="Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";

	public const string Design = "Pelvalio.WebUI.Design.v8.1, " + AssemblyVersionString;

	public const string Designer = "Infragistics.WebUI.WebSchedule.Design.WebDateChooserDesigner, Pelvalio.WebUI.WebDateChooser.v8.1.Design, " + AssemblyVersionString;

	public const string DesignerAssembly = "Pelvalio.WebUI.WebDateChooser.v8.1.Design, " + AssemblyVersionString;

	public const string StyleEditor = "Infragistics.WebUI.Design.StyleEditor, Pelvalio.WebUI.Design.v8.1, " + AssemblyVersionString;
	
	
	/// <summary>
	/// Resource names are a namespace prefix followed by the file name, with the two images under
	/// the Res folder.
	/// </summary>
	public const string ResCalendarJavaScript = "Infragistics.WebUI.WebSchedule.ig_calendar.js";
	public const string ResDropDownJavaScript = "Infragistics.WebUI.WebSchedule.ig_WebDropDown.js";
	public const string ResImageUp			  = "Infragistics.WebUI.WebSchedule.Res.igsch_xpblueup.gif";
	public const string ResImageDown		  = "Infragistics.WebUI.WebSchedule.Res.igsch_xpbluedn.gif";
}
