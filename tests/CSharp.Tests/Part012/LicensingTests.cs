using System;
using System.ComponentModel;
using Infragistics.Web.UI.Framework;
using Infragistics.Web.UI.Framework.Data;
using Infragistics.Win.MultiFileLicense;
using Xunit;

namespace CSharp.Tests.Part012
{
	public class LicensingTests
	{
		[AttributeUsage(AttributeTargets.Class)]
		private sealed class SuiteLicenseAttribute : UltraLicenseAttributeBase
		{
			internal static readonly UltraProductInfoBase[] Products = new UltraProductInfoBase[]
			{
				new UltraProductInfo("Suite", "Vendor\\Suite\\CLR2x", "9106", new Guid("{6B1C4F3A-2D55-4E8B-9E0A-1F2C3D4E5F60}"), true, ProductType.WebFormsComponent, 8, 1),
				new UltraProductInfo("Suite", "Vendor\\Suite\\CLR3x", "9106", new Guid("{6B1C4F3A-2D55-4E8B-9E0A-1F2C3D4E5F61}"), true, ProductType.WebFormsComponent, 8, 1),
			};

			public SuiteLicenseAttribute() : base("LicensedGrid") { }

			public override UltraProductInfoBase[] LicensedWithProducts { get { return Products; } }
		}

		[LicenseProvider(typeof(UltraLicenseProvider))]
		[SuiteLicense]
		private class LicensedGrid : FlatDataBoundControl
		{
			protected override RendererBase CreateRenderer() { return null; }
		}

		private class Context : LicenseContext
		{
			private readonly LicenseUsageMode mode;
			private readonly string key;

			public Context(LicenseUsageMode mode, string key) { this.mode = mode; this.key = key; }
			public override LicenseUsageMode UsageMode { get { return mode; } }
			public override string GetSavedLicenseKey(Type type, System.Reflection.Assembly resourceAssembly) { return key; }
		}

		[Fact]
		public void RunTimeWithoutSavedKeyGivesTheFirstProductsLicence()
		{
			LicensedGrid grid = new LicensedGrid();

			UltraLicense license = ((IUltraLicensedComponent)grid).License;
			Assert.Same(SuiteLicenseAttribute.Products[0], license.ProductInfo);
			Assert.Equal("LicensedGrid", license.ComponentName);
			Assert.Equal("", license.LicenseKey);
		}

		[Fact]
		public void DesignTimeFindsNoLicenceAndNoKeyIsValid()
		{
			UltraLicenseProvider provider = new UltraLicenseProvider();

			LicenseException design = Assert.Throws<LicenseException>(() =>
				provider.GetLicense(new Context(LicenseUsageMode.Designtime, null), typeof(LicensedGrid), null, true));
			Assert.Equal("No licence information was found for this component.", design.Message);
			Assert.Null(provider.GetLicense(new Context(LicenseUsageMode.Designtime, null), typeof(LicensedGrid), null, false));

			LicenseException run = Assert.Throws<LicenseException>(() =>
				provider.GetLicense(new Context(LicenseUsageMode.Runtime, "{Trial}"), typeof(LicensedGrid), null, true));
			Assert.Equal("Invalid license key", run.Message);
		}
	}
}
