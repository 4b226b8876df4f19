/// <summary>
/// Application assembly name strings
/// </summary>
internal class AssemblyRef
{
	public const string BaseResourceName = "Infragistics.Web.AppStyling.Strings";
	/// <summary>
	/// Ends with a backslash so that appending it to "Software\" yields a complete subkey path.
	/// </summary>
	public const string naKeyString = @"Infragistics\NetAdvantage\Net\Full\ASP.NET\";
}
