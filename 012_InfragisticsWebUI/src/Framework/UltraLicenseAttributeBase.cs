/*
 * A class attribute that lists the products a component is licensed with. AllProducts builds the
 * full list once per attribute: each UltraProductInfo entry from LicensedWithProducts is followed
 * by its newer products, and the result is cached. The sealed subclass fills a static product
 * table in its static constructor and returns that table as LicensedWithProducts.
 */
using System;
using System.Collections;
using System.ComponentModel;

namespace Infragistics.Web.UI.Framework
{
	/// <summary>
    /// An abstract base class that is used to determine the products that a specific control is licensed with.
    /// </summary>
	[AttributeUsage(AttributeTargets.Class)]
	[EditorBrowsable(EditorBrowsableState.Never)]	
	public abstract class UltraLicenseAttributeBase : Attribute
	{
        private string componentName;
        /// <summary>
        /// Null until AllProducts is first read, then holds the expanded product list.
        /// </summary>
        private ArrayList products;

        /// <summary>
        /// Gets an array of <see cref="UltraProductInfoBase"/> objects representing the products that the component is licensed with. 
        /// </summary>
		public abstract UltraProductInfoBase[] LicensedWithProducts 
		{ 
			get;
		}

		/// <summary>
        /// Initializes a new instance of the <see cref="UltraLicenseAttributeBase"/> class.
        /// </summary>		
        /// <param name="componentName">The name of the component that the license is being tested for.</param>
		public UltraLicenseAttributeBase( string componentName)
		{
			this.componentName = componentName;
		}

		/// <summary>
		/// Gets the name of the component that the license is being tested for.
		/// </summary>
		public string ComponentName
		{
			get
			{
				return componentName;
			}
		}
		
		/// <summary>
		/// The list is built on the first read, so LicensedWithProducts is read only once per
		/// attribute. Each read returns a new array copied from the cached list. The capacity of 3
		/// is only an initial size.
		/// </summary>
		internal UltraProductInfoBase[] AllProducts
		{			
			get
			{
				if (products == null)
				{
					products = new ArrayList(3);
					LoadProductArray();
				}

				return (UltraProductInfoBase[])products.ToArray(typeof(UltraProductInfoBase));
			}
		}
		/// <summary>
		/// A null or empty product list leaves the cache empty. Entries that are not
		/// UltraProductInfo are added as they are. Duplicates are not removed.
		/// </summary>
		private void LoadProductArray()
		{
			UltraProductInfoBase[] baseProducts = LicensedWithProducts;

			if (!(baseProducts == null || baseProducts.Length == 0))
			{
				foreach(UltraProductInfoBase baseProduct in baseProducts)
				{
					if (!(baseProduct is UltraProductInfo))
					{
						products.Add(baseProduct);
						continue;
					}

					UltraProductInfo product = (UltraProductInfo)baseProduct;
					products.Add(product);					
				
					// Add any newer products.
					UltraProductInfoBase[] newerProducts = product.AllNewerProducts;

					if (newerProducts != null && newerProducts.Length > 0)
						products.AddRange(newerProducts);
				}
			}
		}
	}

	[AttributeUsage(AttributeTargets.Class)]
	internal sealed class UltraLicenseAttribute : UltraLicenseAttributeBase
	{
		/// <summary>
		/// Shared by every UltraLicenseAttribute. LicensedWithProducts returns this same array
		/// instance, not a copy.
		/// </summary>
		private static readonly UltraProductInfoBase[] products;

		static UltraLicenseAttribute()
		{
			Version version = new Version("8.1.20081.2013");
			Byte major = (byte)version.Major;
			Byte minor = (byte)version.Minor;

			// Traced with major 8 and minor 1: 8 * 3 + 1 - 19 = 6, which the "00" format turns
			// into "06". Each product code is then its two-digit prefix followed by these digits.
			int numericValue = major * 3 + minor - 19;
			string assemblyCode = numericValue.ToString("00");

			ProductType componentProductType = ProductType.WebFormsComponent;
			
			products = new UltraProductInfoBase[]
			{
				new UltraProductInfo( "NetAdvantage Enterprise", "Infragistics\\NetAdvantage\\CLR2x", "91" + assemblyCode, new Guid("{B61E6CFB-CDE6-4E42-9164-0FBCBAA8A7A9}"), true, componentProductType, major, minor ),
				new UltraProductInfo( "NetAdvantage Enterprise", "Infragistics\\NetAdvantage\\CLR3x", "91" + assemblyCode, new Guid("{0D4F3CEC-1B84-4990-990B-8A4B8159A8B5}"), true, componentProductType, major, minor ),
				new UltraProductInfo( "NetAdvantage for .Net Platform", "Infragistics\\NetAdvantage\\Net\\CLR2x", "92" + assemblyCode, new Guid("{FCF31B8B-A325-4C88-9D25-889697B7902C}"), true, componentProductType, major, minor ),
				new UltraProductInfo( "NetAdvantage for .Net Platform", "Infragistics\\NetAdvantage\\Net\\CLR3x", "92" + assemblyCode, new Guid("{5DEBFEDC-01EA-40c5-8E82-1BC473248E95}"), true, componentProductType, major, minor ),
				new UltraProductInfo( "NetAdvantage for .Net (Full)", "Infragistics\\NetAdvantage\\Net\\Full\\CLR2x", "93" + assemblyCode, new Guid("{65FF9BF3-D092-44AE-8DF9-7538186926DD}"), true, componentProductType, major, minor ),
				new UltraProductInfo( "NetAdvantage for .Net (Full)", "Infragistics\\NetAdvantage\\Net\\Full\\CLR3x", "93" + assemblyCode, new Guid("{99BEC9DA-FA15-4a26-8095-EC3CF1DEFA2A}"), true, componentProductType, major, minor ),
				new UltraProductInfo( "NetAdvantage for ASP.NET", "Infragistics\\NetAdvantage\\Net\\Full\\ASP.NET\\CLR2x", "94" + assemblyCode, new Guid("{97A06D93-5B3B-47F6-9574-8E468CD26A79}"), true, componentProductType, major, minor ),
				new UltraProductInfo( "NetAdvantage for ASP.NET", "Infragistics\\NetAdvantage\\Net\\Full\\ASP.NET\\CLR3x", "94" + assemblyCode, new Guid("{B3910BE2-00A6-4bfa-ADC3-7691CA93A38B}"), true, componentProductType, major, minor ),
			};
		}

		internal UltraLicenseAttribute( string componentName ) : base ( componentName )
		{
		}

		public override UltraProductInfoBase[] LicensedWithProducts 
		{ 
			get
			{
				return products;
			}
		}
	}

}
