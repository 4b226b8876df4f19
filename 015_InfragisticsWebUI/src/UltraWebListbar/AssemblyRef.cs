using System;

namespace Infragistics.WebUI.UltraWebListbar
{
	/// <summary>
	/// This is a class holding all the assembly references used by this component. This makes
	/// it easier to update versions for subsequent releases.
	/// Note: Rather than changing the constants, please insert a new constant with the new 
	/// version. This will make it easier to upgrade from one version to another.
	/// </summary>
	internal class AssemblyRef
	{
		/// <summary>
		/// Every reference below carries this version, culture and token. They must match the
		/// deployed design assemblies exactly or the designer and editor types fail to load.
		/// </summary>
		private const string AssemblyVersionString = "Version=8.1.20081.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";

		// Designer
		public const string DesignerAssembly = "Pelvalio.WebUI.UltraWebListbar.v8.1.Design, " + AssemblyVersionString;
		/// <summary>
		/// Shared design assembly. StyleEditor and the client-side event editor name their types
		/// inside it.
		/// </summary>
		public const string Design = "Pelvalio.WebUI.Design.v8.1, " + AssemblyVersionString;
		/// <summary>
		/// Assembly-qualified type name resolved by reflection at design time. A rename or version
		/// change here breaks it silently, not at compile time.
		/// </summary>
		public const string Designer = "Infragistics.WebUI.UltraWebListbar.Design.UltraWebListbarDesigner, Pelvalio.WebUI.UltraWebListbar.v8.1.Design, " + AssemblyVersionString;

		// PropertyItem
		public const string GroupsEditor = "Infragistics.WebUI.UltraWebListbar.Design.GroupsEditor, Pelvalio.WebUI.UltraWebListbar.v8.1.Design, " + AssemblyVersionString;
		public const string StyleEditor = "Infragistics.WebUI.Design.StyleEditor, " + Design;

		public const string BaseResourceName  = "Infragistics.WebUI.UltraWebListbar.Strings";
	}
}
