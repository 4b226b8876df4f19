/*
 * Gives a licensing attribute for classes a fixed table of product entries. The static constructor
 * builds the fifteen entries once for the type. GetLicensedWithProducts then returns that same
 * table, whatever component name the instance was given.
 */
using System;

using System.ComponentModel;
using Infragistics.Shared;

namespace Infragistics.Shared
{
	/// <summary>
	/// Licensing attribute for Infragistics products.
	/// </summary>
	[AttributeUsage( AttributeTargets.Class)]
	internal sealed class UltraLicenseAttribute : UltraLicenseBaseAttribute
	{
		/// <summary>
		/// Shared by every instance of the attribute; set once by the static constructor and never
		/// reassigned, as readonly requires.
		/// </summary>
		private static readonly UltraProductInfoBase[]	products;

        /// <summary>
        /// Static constructor for the License Attribute Type.
        /// </summary>
		static UltraLicenseAttribute()
		{
			// The version comes from a fixed literal, so every value derived from it below is a
			// constant: Major is 8 and Minor is 1.
			Version version = new Version( "8.1.20081.1000");
			byte major = (byte)version.Major;
			byte minor = (byte)version.Minor;

			// With 8 and 1 this gives 8 * 3 + 1 - 19 = 6, and the "00" format pads it to "06", the
			// two digits that end every key string below.
			int appStylistUltraVersion = major * 3 + minor - 19;
			string appStylistUltraVersionString = appStylistUltraVersion.ToString( "00");

			// The entries form five groups of three, one entry per path ending in CLR1x, CLR2x or
			// CLR3x. Each group shares a display name and a two-digit key prefix, and each entry
			// has its own GUID. All fifteen pass true, ProductType.Regular and the same major and
			// minor.
			UltraProductInfoBase[]	prods = new UltraProductInfoBase[15];

			prods[0]	= new UltraProductInfo( "NetAdvantage Enterprise",			@"Infragistics\NetAdvantage\CLR1x",				@"91" + appStylistUltraVersionString, new Guid("{59498524-BF64-427E-AD92-D00FEBB0BD9B}"), true, ProductType.Regular, major, minor );
			prods[1]	= new UltraProductInfo( "NetAdvantage Enterprise",			@"Infragistics\NetAdvantage\CLR2x",				@"91" + appStylistUltraVersionString, new Guid("{B61E6CFB-CDE6-4E42-9164-0FBCBAA8A7A9}"), true, ProductType.Regular, major, minor );
			prods[2]	= new UltraProductInfo( "NetAdvantage Enterprise",			@"Infragistics\NetAdvantage\CLR3x",				@"91" + appStylistUltraVersionString, new Guid("{0D4F3CEC-1B84-4990-990B-8A4B8159A8B5}"), true, ProductType.Regular, major, minor );

			prods[3]	= new UltraProductInfo( "NetAdvantage .Net Platform",		@"Infragistics\NetAdvantage\Net\CLR1x",			@"92" + appStylistUltraVersionString, new Guid("{89F69E68-BB6E-443A-83B8-F156E92DE48E}"), true, ProductType.Regular, major, minor );
			prods[4]	= new UltraProductInfo( "NetAdvantage .Net Platform",		@"Infragistics\NetAdvantage\Net\CLR2x",			@"92" + appStylistUltraVersionString, new Guid("{FCF31B8B-A325-4C88-9D25-889697B7902C}"), true, ProductType.Regular, major, minor );
			prods[5]	= new UltraProductInfo( "NetAdvantage .Net Platform",		@"Infragistics\NetAdvantage\Net\CLR3x",			@"92" + appStylistUltraVersionString, new Guid("{5DEBFEDC-01EA-40c5-8E82-1BC473248E95}"), true, ProductType.Regular, major, minor );

			prods[6]	= new UltraProductInfo( "NetAdvantage for .Net (Full)",		@"Infragistics\NetAdvantage\Net\Full\CLR1x",	@"93" + appStylistUltraVersionString, new Guid("{5DCCC87E-2C89-4F10-941F-C8A793C9E39E}"), true, ProductType.Regular, major, minor );
			prods[7]	= new UltraProductInfo( "NetAdvantage for .Net (Full)",		@"Infragistics\NetAdvantage\Net\Full\CLR2x",	@"93" + appStylistUltraVersionString, new Guid("{65FF9BF3-D092-44AE-8DF9-7538186926DD}"), true, ProductType.Regular, major, minor );
			prods[8]	= new UltraProductInfo( "NetAdvantage for .Net (Full)",		@"Infragistics\NetAdvantage\Net\Full\CLR3x",	@"93" + appStylistUltraVersionString, new Guid("{99BEC9DA-FA15-4a26-8095-EC3CF1DEFA2A}"), true, ProductType.Regular, major, minor );

			prods[9]	= new UltraProductInfo( "NetAdvantage for ASP.NET",			@"Infragistics\NetAdvantage\Net\Full\ASP.NET\CLR1x", @"94" + appStylistUltraVersionString, new Guid("{98043980-9B21-402D-BC3C-BF30A86DEA31}"), true, ProductType.Regular, major, minor );
			prods[10]	= new UltraProductInfo( "NetAdvantage for ASP.NET",			@"Infragistics\NetAdvantage\Net\Full\ASP.NET\CLR2x", @"94" + appStylistUltraVersionString, new Guid("{97A06D93-5B3B-47F6-9574-8E468CD26A79}"), true, ProductType.Regular, major, minor );
			prods[11]	= new UltraProductInfo( "NetAdvantage for ASP.NET",			@"Infragistics\NetAdvantage\Net\Full\ASP.NET\CLR3x", @"94" + appStylistUltraVersionString, new Guid("{B3910BE2-00A6-4bfa-ADC3-7691CA93A38B}"), true, ProductType.Regular, major, minor );

			prods[12]	= new UltraProductInfo( "NetAdvantage AppStylist .Net",		@"Infragistics\Designer\AppStylistNet\CLR1x",	@"98" + appStylistUltraVersionString, new Guid("{D44A71CD-56E7-4B1A-B5B5-B75CCBF6D677}"), true, ProductType.Regular, major, minor );
			prods[13]	= new UltraProductInfo( "NetAdvantage AppStylist .Net",		@"Infragistics\Designer\AppStylistNet\CLR2x",	@"98" + appStylistUltraVersionString, new Guid("{935C4914-7566-4A64-A546-E8A20CB03DF9}"), true, ProductType.Regular, major, minor );
			prods[14]	= new UltraProductInfo( "NetAdvantage AppStylist .Net",		@"Infragistics\Designer\AppStylistNet\CLR3x",	@"98" + appStylistUltraVersionString, new Guid("{42304836-35D3-4818-9361-A5EF2475A7ED}"), true, ProductType.Regular, major, minor );

			// The local array is stored in the field only after all fifteen slots are filled, so
			// the field is never seen holding empty slots.
			products	= prods;
		}

		#region UltraLicenseAttribute

		/// <summary>
		/// Only hands the component name to the base; the product table belongs to the type, not to
		/// the component.
		/// </summary>
		internal UltraLicenseAttribute( string componentName ) : base(componentName)
		{
		}


		#endregion //UltraLicenseAttribute

		#region GetLicensedWithProducts

                /// <summary>
                /// Returns a list of UltraProductInfo elements
                /// </summary>
		public override UltraProductInfoBase[] GetLicensedWithProducts()
		{
			// Returns the same array reference on every call, built once by the static
			// constructor.
			return products;
		}

		#endregion //GetLicensedWithProducts

	}
}
