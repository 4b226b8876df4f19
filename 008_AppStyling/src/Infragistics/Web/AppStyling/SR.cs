namespace Infragistics.Web.AppStyling
{
	using System;
	using System.Globalization;
	using System.Resources;

	/// <summary>
	/// Reads the strings of this assembly from its "Strings" resource (AssemblyRef.BaseResourceName).
	/// </summary>
	internal sealed class SR
	{
		private static ResourceManager resources;

		public static string GetString(string name)
		{
			if (resources == null)
				resources = new ResourceManager(AssemblyRef.BaseResourceName, typeof(SR).Assembly);

			// A missing resource shows its key, so no text is ever blank.
			string res = resources.GetString(name, (CultureInfo)null);
			return res == null ? name : res;
		}
	}

	/// <summary>
	/// Named access to the strings of the "Strings" resource.
	/// </summary>
	internal sealed class LocalizedStrings
	{
		internal static string ToolbarButton_StyleSet_Add
		{
			get { return SR.GetString("ToolbarButton_StyleSet_Add"); }
		}

		internal static string ToolbarButton_StyleSet_Remove
		{
			get { return SR.GetString("ToolbarButton_StyleSet_Remove"); }
		}
	}
}
