/*
 * Declares a class-level attribute that supplies a fixed list of product info entries for a named
 * component, with missing-XML-comment warnings disabled around it. The static constructor builds
 * that list once, from a hard-coded version string, before any instance is used. It derives the
 * major and minor numbers and a two-digit code, and each entry's key prefix ends with that code.
 * The instance constructor only passes the component name to the base class. The
 * LicensedWithProducts override returns the shared array, so every instance reports the same
 * entries.
 */
#pragma warning disable 1591

namespace Infragistics.WebUI.Shared
{
	using System;

	/// <summary>
	/// UltraLicense attribute
	/// </summary>
	[AttributeUsage(AttributeTargets.Class)]
	internal sealed class UltraLicenseAttribute : UltraLicenseAttributeBase
	{
		/// <summary>
		/// Shared by every instance and filled once by the static constructor.
		/// </summary>
		static readonly UltraProductInfoBase[] products;
		
		static UltraLicenseAttribute()
		{
			System.Version version = new System.Version( "8.1.20081.2013" );
			// The casts truncate to a byte; the values 8 and 1 fit unchanged.
			byte major = (byte)version.Major;
			byte minor = (byte)version.Minor;
			// With version 8.1 this gives 8*3 + 1 - 19 = 6, which the next line formats as "06",
			// so the first prefix becomes "9106".
			int  year  = major * 3 + minor - 19;
			string y = year.ToString("00");
			ProductType productType = ProductType.Web;
			
			// Each of the four names appears twice, with paths ending CLR2x and CLR3x and distinct
			// GUIDs; prefixes run from 91 to 94 plus the two-digit code.
			products = new UltraProductInfoBase[]
			{
				new UltraProductInfo( "NetAdvantage Enterprise", "Infragistics\\NetAdvantage\\CLR2x", "91"+y, new Guid("{B61E6CFB-CDE6-4E42-9164-0FBCBAA8A7A9}"), true, productType, major, minor),
				new UltraProductInfo( "NetAdvantage Enterprise", "Infragistics\\NetAdvantage\\CLR3x", "91"+y, new Guid("{0D4F3CEC-1B84-4990-990B-8A4B8159A8B5}"), true, productType, major, minor),
				new UltraProductInfo( "NetAdvantage for .Net Platform", "Infragistics\\NetAdvantage\\Net\\CLR2x", "92"+y, new Guid("{FCF31B8B-A325-4C88-9D25-889697B7902C}"), true, productType, major, minor),
				new UltraProductInfo( "NetAdvantage for .Net Platform", "Infragistics\\NetAdvantage\\Net\\CLR3x", "92"+y, new Guid("{5DEBFEDC-01EA-40c5-8E82-1BC473248E95}"), true, productType, major, minor),
				new UltraProductInfo( "NetAdvantage for .Net (Full)", "Infragistics\\NetAdvantage\\Net\\Full\\CLR2x", "93"+y, new Guid("{65FF9BF3-D092-44AE-8DF9-7538186926DD}"), true, productType, major, minor),
				new UltraProductInfo( "NetAdvantage for .Net (Full)", "Infragistics\\NetAdvantage\\Net\\Full\\CLR3x", "93"+y, new Guid("{99BEC9DA-FA15-4a26-8095-EC3CF1DEFA2A}"), true, productType, major, minor),
				new UltraProductInfo( "NetAdvantage for ASP.NET", "Infragistics\\NetAdvantage\\Net\\Full\\ASP.NET\\CLR2x", "94"+y, new Guid("{97A06D93-5B3B-47F6-9574-8E468CD26A79}"), true, productType, major, minor),
				new UltraProductInfo( "NetAdvantage for ASP.NET", "Infragistics\\NetAdvantage\\Net\\Full\\ASP.NET\\CLR3x", "94"+y, new Guid("{B3910BE2-00A6-4bfa-ADC3-7691CA93A38B}"), true, productType, major, minor),
			};
		}

		/// <summary>
		/// Initializes a new <see cref="UltraLicenseAttribute"/> for the given component.
		/// </summary>
		/// <param name="componentName">The default component whose licensing is being checked.</param>
		internal UltraLicenseAttribute( string componentName )
			: base( componentName )
		{
		}

		/// <summary>
		/// List of <see cref="UltraProductInfoBase"/> objects associated with this product.
		/// </summary>
		public override UltraProductInfoBase[] LicensedWithProducts
		{
			get
			{
				// Returns the same array instance on each call, so changing an element changes it
				// for every attribute instance.
				return products;
			}
		}
	}
}

#pragma warning restore 1591
