/*
 * Holds string constants naming design-time types by assembly-qualified name, resource bundle base
 * names and embedded image resource paths, so other code can refer to them as plain text instead
 * of through a direct reference to the design assembly.
 */
using System;

/// <summary>
/// The design assembly holds the classic designers and is built as WebUI.Design.
/// </summary>
internal class AssemblyRef
{
	private const string AssemblyVersionString = "Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";

	public const string DesignAssembly = "WebUI.Design";

	/// <summary>
	/// Type name, comma and assembly name together form an assembly-qualified type name.
	/// </summary>
	public const string PanelDesigner = "Pelvalio.WebUI.Design.WebPanelDesigner" + ", " + DesignAssembly;

	/// <summary>
	/// Two base names joined by a semicolon; the second equals ButtonBaseResourceName.
	/// </summary>
	public const string BaseResourceName = "Infragistics.WebUI.Shared.strings;Infragistics.WebUI.Shared.ButtonStrings";

	public const string ButtonStyleEditor = "Infragistics.WebUI.Design.StyleEditor" + ", " + DesignAssembly;

	public const string ButtonBaseResourceName = "Infragistics.WebUI.Shared.ButtonStrings";

	public const string ProgressIndicatorImageName = "ig_progressIndicator.gif";
	/// <summary>
	/// Built from the image name so the resource path follows it.
	/// </summary>
	public const string ProgressIndicatorImageResource = "Infragistics.WebUI.Shared.img." + ProgressIndicatorImageName;
	
	internal const string ResBackImage = "Infragistics.WebUI.Shared.img.formElementBG.gif";
	internal const string ResBackRightImage = "Infragistics.WebUI.Shared.img.formElementBGRight.gif";

}
