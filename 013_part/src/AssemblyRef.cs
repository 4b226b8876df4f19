/// <summary>
/// Holds two compile-time string constants, accessible anywhere within this assembly.
/// </summary>
internal class AssemblyRef
{
	public const string	BaseResourceName	= "Infragistics.WebUI.Design.strings";

	public const string	naKeyString			= "NetAdvantage";
}
