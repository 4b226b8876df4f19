// Stand-in for the maker's Windows Forms shared licence base (Shared.UltraLicenseBaseAttribute and
// the product entries it lists). It only carries the products a component names; it holds no
// licence lookup, so nothing here ever grants a licence.
using System;
using Infragistics.Win.MultiFileLicense;

namespace Infragistics.Shared
{
	/// <summary>
	/// Base of a component's licence attribute: names the component and lists the products it is
	/// licensed with.
	/// </summary>
	public abstract class UltraLicenseBaseAttribute : Attribute
	{
		private string componentName;

		protected UltraLicenseBaseAttribute(string componentName)
		{
			this.componentName = componentName;
		}

		public string ComponentName
		{
			get { return componentName; }
		}

		public abstract UltraProductInfoBase[] GetLicensedWithProducts();
	}

	/// <summary>
	/// One product a component may be licensed with.
	/// </summary>
	public abstract class UltraProductInfoBase
	{
		private string productName;
		private ProductType productType;

		protected UltraProductInfoBase(string productName, ProductType productType)
		{
			this.productName = productName;
			this.productType = productType;
		}

		public string ProductName
		{
			get { return productName; }
		}

		public ProductType Type
		{
			get { return productType; }
		}
	}

	/// <summary>
	/// A product entry with its registry path, code, id and version. No lookup is made here, so
	/// those values are taken and not kept.
	/// </summary>
	public sealed class UltraProductInfo : UltraProductInfoBase
	{
		public UltraProductInfo(string productName, string registryPath, string productCode, Guid productId, bool showPrompt, ProductType productType, byte major, byte minor)
			: base(productName, productType)
		{
		}
	}
}
