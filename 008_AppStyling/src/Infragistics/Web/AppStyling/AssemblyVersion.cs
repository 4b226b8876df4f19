/*
 * Holds the assembly's version parts as string constants. Version joins MajorMinor, Build and
 * Revision with dots, and MajorMinor names the registry key that ConfigSettings uses.
 */
namespace Infragistics.Web.AppStyling
{
	using System;
	using System.Reflection;

	/// <summary>
	/// Version constants of the assembly.
	/// </summary>
	public class AssemblyVersion
	{
		public const string EndCopyrightYear			= "2008";
		public const string SatelliteContractVersion	= "8.1.20081.0";
		public const string MajorMinor					= "8.1";
		public const string Build						= "20081";
		public const string Revision					= "1000";
		public const string Version						= "8.1.20081.1000";
	}
}
