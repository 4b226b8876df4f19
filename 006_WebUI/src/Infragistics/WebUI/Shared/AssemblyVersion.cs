using System;
using System.Reflection;
using System.Resources;
using System.Security;
using System.Security.Permissions;

namespace Infragistics.WebUI.Shared
{
	/// <summary>
	/// Version constants used by other code.
	/// </summary>
	public class AssemblyVersion
	{
		/// <summary>
		/// This is the end year that copyright information should be generated to for user controls.
		/// </summary>
		public const string EndCopyrightYear = "2008";

		/// <summary>
		/// Version string for the contract version.
		/// Version scheme is major.minor_majorminor_.build.0.
		/// </summary>
		public const string SatelliteContractVersion = "8.1.20081.0";

		/// <summary>
		/// Major and minor w/ decimal separator format.
		/// </summary>
		public const string MajorMinor = "8.1";

		/// <summary>
		/// Build number. "1.1.&lt;build&gt;.&lt;rev&gt;
		/// </summary>
		public const string Build = "20081";

		/// <summary>
		/// Revision number. General for version stamping like "1.1.nnnn.&lt;rev&gt;.
		/// </summary>
		public const string Revision = "2013";

		/// <summary>
		/// Version string formatted as {MajorMinor}.{Build}.{Revision}
		/// </summary>
		public const string Version = "8.1.20081.2013";
	}
}
