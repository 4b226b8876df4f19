/*
 * Checks the licence the image viewer gets under different licence contexts. At run time with no
 * saved key the viewer still gets a licence that names it, with an empty key. At design time with
 * no key the constructor throws. Called directly, the provider gives null or throws, depending on
 * its last argument.
 */
using System;
using System.ComponentModel;
using Infragistics.Web.UI.Framework;
using Infragistics.Web.UI.ListControls;
using Infragistics.Win.MultiFileLicense;
using Xunit;

namespace CSharp.Tests.Part012
{
	/// <summary>
	/// The tests that make image viewers in this application domain share the licence context.
	/// </summary>
	[CollectionDefinition("Part012 licence context")]
	public class LicenceContextCollection
	{
	}

	/// <summary>
	/// Sharing a collection with DataBotTests keeps xUnit from running these tests in parallel with
	/// other tests that make viewers while CurrentContext is swapped.
	/// </summary>
	[Collection("Part012 licence context")]
	public class LicensingTests
	{
		/// <summary>
		/// A licence context with a fixed usage mode that returns the same saved key for every
		/// type.
		/// </summary>
		private class Context : LicenseContext
		{
			private readonly LicenseUsageMode mode;
			private readonly string key;

			public Context(LicenseUsageMode mode, string key) { this.mode = mode; this.key = key; }
			public override LicenseUsageMode UsageMode { get { return mode; } }
			public override string GetSavedLicenseKey(Type type, System.Reflection.Assembly resourceAssembly) { return key; }
		}

		[Fact]
		public void RunTimeWithoutSavedKeyGivesALicenceNamingTheViewer()
		{
			WebImageViewer viewer = new WebImageViewer();

			UltraLicense license = ((IUltraLicensedComponent)viewer).License;
			Assert.Equal("WebImageViewer", license.ComponentName);
			Assert.Equal(ProductType.WebFormsComponent, license.ProductInfo.Type);
			Assert.Equal("", license.LicenseKey);
		}

		[Fact]
		public void DesignTimeRefusesTheViewerAndNoKeyIsValid()
		{
			// CurrentContext is shared by the whole process, so the previous context is restored
			// in finally even when an assertion fails.
			LicenseContext saved = LicenseManager.CurrentContext;
			LicenseManager.CurrentContext = new Context(LicenseUsageMode.Designtime, null);
			try
			{
				LicenseException design = Assert.Throws<LicenseException>(() => new WebImageViewer());
				Assert.Equal("No licence information was found for this component.", design.Message);
			}
			finally
			{
				LicenseManager.CurrentContext = saved;
			}

			UltraLicenseProvider provider = new UltraLicenseProvider();
			Assert.Null(provider.GetLicense(new Context(LicenseUsageMode.Designtime, null), typeof(WebImageViewer), null, false));
			LicenseException run = Assert.Throws<LicenseException>(() =>
				provider.GetLicense(new Context(LicenseUsageMode.Runtime, "{Trial}"), typeof(WebImageViewer), null, true));
			Assert.Equal("Invalid license key", run.Message);
		}
	}
}
