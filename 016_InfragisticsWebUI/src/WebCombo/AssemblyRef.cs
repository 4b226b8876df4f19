/*
 * Holds constant assembly-qualified names for design-time types and assemblies. Each is built by
 * appending one shared version, culture and public-key-token suffix, so the version changes in a
 * single place.
 */
using System;

namespace Infragistics.WebUI.WebCombo
{
	internal class AssemblyRef
	{
		private const string AssemblyVersionString = "Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";

		public const string DesignerAssembly = "Pelvalio.WebUI.WebCombo.v8.1.Design, " + AssemblyVersionString;
		public const string GridDesignerAssembly = "Pelvalio.WebUI.UltraWebGrid.v8.1.Design, " + AssemblyVersionString;
		public const string Design = "Pelvalio.WebUI.Design.v8.1, " + AssemblyVersionString;
		/// <summary>
		/// Unlike the others, this names a type followed by its assembly.
		/// </summary>
		public const string StyleEditor = "Infragistics.WebUI.Design.StyleEditor, Pelvalio.WebUI.Design.v8.1, " + AssemblyVersionString;

		public const string AssemblyFileName = "Pelvalio.WebUI.WebCombo.v8.1";
		public const string BaseResourceName = "Infragistics.WebUI.WebCombo.Strings";
	}
}
