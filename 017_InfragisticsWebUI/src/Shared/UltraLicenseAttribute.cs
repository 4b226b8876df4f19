/*
 * Declares a license attribute for classes whose product list is built once, in the static
 * constructor, and then shared by every instance through LicensedWithProducts. The constructor
 * parses a fixed version, derives a two-digit code from its major and minor parts, and appends
 * that code to a per-product prefix. Each entry pairs a product name, a path, that code, a GUID,
 * the trial type and the version.
 */
using System;

namespace Infragistics.WebUI.Shared
{
	[AttributeUsage( AttributeTargets.Class )]
	internal sealed class UltraLicenseAttribute : UltraLicenseAttributeBase
	{
		private static readonly UltraProductInfoBase[] products;

		static UltraLicenseAttribute( )
		{
			Version version = new Version( "8.1.20081.2013" );
			byte major = (byte)version.Major;
			byte minor = (byte)version.Minor;

			// For version 8.1 this gives 8 * 3 + 1 - 19 = 6.
			int licenseVersion = ( major * 3 ) + minor - 19;

			// The "00" format pads to two digits, so 6 becomes "06" and the codes read "9106"
			// through "9406".
			string versionString = licenseVersion.ToString( "00" );

			products = new UltraProductInfoBase[]
				{
					new UltraProductInfo( "NetAdvantage Enterprise", "Infragistics\\NetAdvantage\\CLR2x", "91" + versionString, new Guid("{B61E6CFB-CDE6-4E42-9164-0FBCBAA8A7A9}"), true, ProductType.TrialUntilDate, major, minor ),
					new UltraProductInfo( "NetAdvantage Enterprise", "Infragistics\\NetAdvantage\\CLR3x", "91" + versionString, new Guid("{0D4F3CEC-1B84-4990-990B-8A4B8159A8B5}") , true, ProductType.TrialUntilDate, major, minor  ),
					new UltraProductInfo( "NetAdvantage for .Net Platform", "Infragistics\\NetAdvantage\\Net\\CLR2x", "92" + versionString, new Guid("{FCF31B8B-A325-4C88-9D25-889697B7902C}"), true, ProductType.TrialUntilDate, major, minor  ),
					new UltraProductInfo( "NetAdvantage for .Net Platform", "Infragistics\\NetAdvantage\\Net\\CLR3x", "92" + versionString, new Guid("{5DEBFEDC-01EA-40c5-8E82-1BC473248E95}"), true, ProductType.TrialUntilDate, major, minor  ),
					new UltraProductInfo( "NetAdvantage for .Net (Full)", "Infragistics\\NetAdvantage\\Net\\Full\\CLR2x", "93" + versionString, new Guid("{65FF9BF3-D092-44AE-8DF9-7538186926DD}"), true, ProductType.TrialUntilDate, major, minor  ),
					new UltraProductInfo( "NetAdvantage for .Net (Full)", "Infragistics\\NetAdvantage\\Net\\Full\\CLR3x", "93" + versionString, new Guid("{99BEC9DA-FA15-4a26-8095-EC3CF1DEFA2A}"), true, ProductType.TrialUntilDate, major, minor  ),
					new UltraProductInfo( "NetAdvantage for ASP.NET", "Infragistics\\NetAdvantage\\Net\\Full\\ASP.NET\\CLR2x", "94" + versionString, new Guid("{97A06D93-5B3B-47F6-9574-8E468CD26A79}"), true, ProductType.TrialUntilDate, major, minor  ),
					new UltraProductInfo( "NetAdvantage for ASP.NET", "Infragistics\\NetAdvantage\\Net\\Full\\ASP.NET\\CLR3x", "94" + versionString, new Guid("{B3910BE2-00A6-4bfa-ADC3-7691CA93A38B}"), true, ProductType.TrialUntilDate, major, minor  )
				};
		}

		internal UltraLicenseAttribute( string componentName )
			: base( componentName )
		{
		}

		public override UltraProductInfoBase[] LicensedWithProducts
		{
			get
			{
				// Returns the shared static array, so every instance exposes the same entries.
				return products;
			}
		}
	}

}
