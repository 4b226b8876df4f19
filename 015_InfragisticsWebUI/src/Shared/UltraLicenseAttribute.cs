/*
 * Supplies the fixed list of product entries that a component carrying this attribute is licensed
 * with. A static constructor builds the array once from a single version string, deriving a
 * two-digit code plus the major and minor numbers, and every instance returns that same array
 * through LicensedWithProducts, while the component name is passed to the base class.
 */
using System;

namespace Infragistics.WebUI.Shared
{
	[AttributeUsage(AttributeTargets.Class)]
	internal sealed class UltraLicenseAttribute : UltraLicenseAttributeBase
	{
		/// <summary>
		/// Filled once by the static constructor, before any instance exists, and shared by all
		/// instances.
		/// </summary>
		private static readonly UltraProductInfoBase[] products;

		static UltraLicenseAttribute()
		{
			Version version = new Version("8.1.20081.1000");
			byte major = (byte)version.Major;
			byte minor = (byte)version.Minor;
			// For version 8.1 this gives 8*3 + 1 - 19 = 6, which the next line formats as "06" so
			// a one-digit value gains a leading zero.
			int versionNumber = major * 3 + minor - 19;
			string versionCode = versionNumber.ToString("00");

			// Products come in pairs whose paths differ only in the final CLR2x or CLR3x segment,
			// and each code is a two-digit prefix plus versionCode, e.g. "91" + "06" = "9106".
			products = new UltraProductInfoBase[]
			{
				new UltraProductInfo( 
					"NetAdvantage Enterprise",
					@"Infragistics\NetAdvantage\CLR2x", "91" + versionCode, 
					new Guid("{B61E6CFB-CDE6-4E42-9164-0FBCBAA8A7A9}"), true, ProductType.Enterprise, major, minor ),

				new UltraProductInfo( 
					"NetAdvantage Enterprise",
					@"Infragistics\NetAdvantage\CLR3x", "91" + versionCode, 
					new Guid("{0D4F3CEC-1B84-4990-990B-8A4B8159A8B5}"), true, ProductType.Enterprise, major, minor ),

				new UltraProductInfo( 
					"NetAdvantage for .Net Platform",
					@"Infragistics\NetAdvantage\Net\CLR2x", "92" + versionCode, 
					new Guid("{FCF31B8B-A325-4C88-9D25-889697B7902C}"), true, ProductType.DotNet, major, minor ),

				new UltraProductInfo( 
					"NetAdvantage for .Net Platform",
					@"Infragistics\NetAdvantage\Net\CLR3x", "92" + versionCode,
					new Guid("{5DEBFEDC-01EA-40c5-8E82-1BC473248E95}"), true, ProductType.DotNet, major, minor ),

				new UltraProductInfo( 
					"NetAdvantage for .Net (Full)",
					@"Infragistics\NetAdvantage\Net\Full\CLR2x", "93" + versionCode, 
					new Guid("{65FF9BF3-D092-44AE-8DF9-7538186926DD}"), true, ProductType.DotNet, major, minor ),

				new UltraProductInfo( 
					"NetAdvantage for .Net (Full)",
					@"Infragistics\NetAdvantage\Net\Full\CLR3x", "93" + versionCode,
					new Guid("{99BEC9DA-FA15-4a26-8095-EC3CF1DEFA2A}"), true, ProductType.DotNet, major, minor ),

				new UltraProductInfo( 
					"NetAdvantage for ASP.NET",
					@"Infragistics\NetAdvantage\Net\Full\ASP.NET\CLR2x", "94" + versionCode, 
					new Guid("{97A06D93-5B3B-47F6-9574-8E468CD26A79}"), true, ProductType.DotNet, major, minor ),

				new UltraProductInfo( 
					"NetAdvantage for ASP.NET",
					@"Infragistics\NetAdvantage\Net\Full\ASP.NET\CLR3x", "94" + versionCode,
					new Guid("{B3910BE2-00A6-4bfa-ADC3-7691CA93A38B}"), true, ProductType.DotNet, major, minor ),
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
				// Returns the shared array itself, so writing into it changes the list for every
				// instance.
				return products;
			}
		}
	}
}
