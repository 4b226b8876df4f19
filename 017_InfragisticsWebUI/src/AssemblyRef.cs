/*
 * Holds assembly-qualified type names as constants, built by string concatenation at compile time
 * so that every designer and editor reference ends with the same version, culture and public key
 * token suffix.
 */
using System;

internal class AssemblyRef
{
    private const string   AssemblyVersionString                    = "Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";
    public  const string   Design                                   = "Pelvalio.WebUI.Design.v8.1, " + AssemblyVersionString;
	public  const string   DesignDLL                                = "Pelvalio.WebUI.WebDataInput.v8.1.Design, " + AssemblyVersionString;
	/// <summary>
	/// Designer and editor names end with DesignDLL, so each resolves to a type inside that design
	/// assembly rather than the main one.
	/// </summary>
	public	const string   Designer                                 = "Infragistics.WebUI.WebDataInput.Design.WebTextEditDesigner, " + DesignDLL;
	public	const string   ImageButtonDesigner                      = "Infragistics.WebUI.WebDataInput.Design.WebImageButtonDesigner, " + DesignDLL;
	
	public	const string   StyleEditor                              = "Infragistics.WebUI.Design.StyleEditor, " + Design;
	
	public  const string   MaskEditor                               = "Infragistics.WebUI.WebDataInput.MaskUITypeEditor, " + DesignDLL;
	public  const string   DateFormatEditor                         = "Infragistics.WebUI.WebDataInput.DateFormatUITypeEditor, " + DesignDLL;
	/// <summary>
	/// Unlike the other constants this is a resource base name, with no assembly suffix appended.
	/// </summary>
	public	const string   BaseResourceName							= "Infragistics.WebUI.WebDataInput.Strings";
}
