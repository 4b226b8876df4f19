/*
 * Supplies a license-checking attribute with a fixed table of the product entries it accepts. A
 * static constructor builds that table once from a hard-coded version string and derives a
 * two-digit build suffix that every entry shares. The LicensedWithProducts property hands the same
 * array to the base class for each instance. Instances differ only in the component name passed to
 * the base.
 */
using System;

namespace Infragistics.WebUI.Shared
{
	/// <summary>
	/// Internal class used for validating a license
	/// </summary>
	[AttributeUsage(AttributeTargets.Class)]
	internal sealed class UltraLicenseAttribute : UltraLicenseAttributeBase
	{
		/// <summary>
		/// Built once by the static constructor and shared by every attribute instance.
		/// </summary>
		private static readonly UltraProductInfoBase[] products;

		static UltraLicenseAttribute()
		{
			Version version = new Version("8.1.20081.2013");
			// The casts to byte keep only the low eight bits, so 8 and 1 pass through unchanged.
			byte versionMajor = (byte)version.Major;
			byte versionMinor = (byte)version.Minor;
			// For version 8.1 this is 8*3+1-19 = 6, which the "00" format renders as "06".
			string versionBuild = (versionMajor * 3 + versionMinor - 19).ToString("00");

			// Entries come in pairs that share a name and a code prefix from 91 to 94 but differ
			// in path and GUID. Every entry gets the same major and minor bytes.
			products = new UltraProductInfoBase[]
			{
				new UltraProductInfo("NetAdvantage Enterprise", 
					@"Infragistics\NetAdvantage\CLR2x",
					"91" + versionBuild, 
					new Guid("{B61E6CFB-CDE6-4E42-9164-0FBCBAA8A7A9}"),
					true,
					ProductType.Professional,
					versionMajor,
					versionMinor),

					new UltraProductInfo("NetAdvantage Enterprise", 
					@"Infragistics\NetAdvantage\CLR3x",
					"91" + versionBuild, 
					new Guid("{0D4F3CEC-1B84-4990-990B-8A4B8159A8B5}"),
					true,
					ProductType.Professional,
					versionMajor,
					versionMinor),

				new UltraProductInfo("NetAdvantage for .Net Platform", 
					@"Infragistics\NetAdvantage\Net\CLR2x",
					"92" + versionBuild, 
					new Guid("{FCF31B8B-A325-4C88-9D25-889697B7902C}"),
					true,
					ProductType.Professional,
					versionMajor,
					versionMinor),

				new UltraProductInfo("NetAdvantage for .Net Platform", 
					@"Infragistics\NetAdvantage\Net\CLR3x",
					"92" + versionBuild, 
					new Guid("{5DEBFEDC-01EA-40c5-8E82-1BC473248E95}"),
					true,
					ProductType.Professional,
					versionMajor,
					versionMinor),

                new UltraProductInfo("NetAdvantage for .Net (Full)", 
					@"Infragistics\NetAdvantage\Net\Full\CLR2x",
					"93" + versionBuild, 
					new Guid("{65FF9BF3-D092-44AE-8DF9-7538186926DD}"),
					true,
					ProductType.Professional,
					versionMajor,
					versionMinor),

				new UltraProductInfo("NetAdvantage for .Net (Full)", 
					@"Infragistics\NetAdvantage\Net\Full\CLR3x",
					"93" + versionBuild, 
					new Guid("{99BEC9DA-FA15-4a26-8095-EC3CF1DEFA2A}"),
					true,
					ProductType.Professional,
					versionMajor,
					versionMinor),


				new UltraProductInfo("NetAdvantage for ASP.NET", 
					@"Infragistics\NetAdvantage\Net\Full\ASP.NET\CLR2x",
					"94" + versionBuild, 
					new Guid("{97A06D93-5B3B-47F6-9574-8E468CD26A79}"),
					true,
					ProductType.Professional,
					versionMajor,
					versionMinor),

				new UltraProductInfo("NetAdvantage for ASP.NET", 
					@"Infragistics\NetAdvantage\Net\Full\ASP.NET\CLR3x",
					"94" + versionBuild, 
					new Guid("{B3910BE2-00A6-4bfa-ADC3-7691CA93A38B}"),
					true,
					ProductType.Professional,
					versionMajor,
					versionMinor),
			};
		}

		internal UltraLicenseAttribute(string componentName)
			: base(componentName)
		{
		}

		#region LicensedWithProducts
		/// <summary>
		/// Returns a list of the ultra products that this license is valid with. This represents the product's guid, version numbers, etc.
		/// </summary>
		public override UltraProductInfoBase[] LicensedWithProducts
		{
			get
			{
				// Returns the shared static array itself, not a copy.
				return products;
			}
		}
		#endregion //LicensedWithProducts
	}
}
