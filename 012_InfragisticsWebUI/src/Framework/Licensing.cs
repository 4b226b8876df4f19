#region Using directives

using System;
using System.ComponentModel;
using System.Windows.Forms;

using Infragistics.Win.MultiFileLicense;

#endregion

namespace Infragistics.Web.UI.Framework
{
	#region IUltraLicensedComponent

	/// <summary>
	/// A component that holds the licence it was given when it was created.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public interface IUltraLicensedComponent
	{
		UltraLicense License { get; }
	}

	#endregion // IUltraLicensedComponent

	#region UltraProductInfo

	/// <summary>
	/// A product licence entry, looked up in the licence library by its registry path, product code
	/// and id for the version major.minor.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public sealed class UltraProductInfo : UltraProductInfoBase
	{
		private string registryPath;
		private string productCode;
		private Guid productId;
		private bool showPrompt;
		private byte major;
		private byte minor;
		private LicenseRecord record;

		public UltraProductInfo(string productName, string registryPath, string productCode, Guid productId, bool showPrompt, ProductType productType, byte major, byte minor)
			: base(productName, productType)
		{
			this.registryPath = registryPath;
			this.productCode = productCode;
			this.productId = productId;
			this.showPrompt = showPrompt;
			this.major = major;
			this.minor = minor;
		}

		/// <summary>
		/// The lookup is made once, on first use.
		/// </summary>
		private LicenseRecord Record
		{
			get
			{
				if (record == null)
					record = LicenseStore.Find(registryPath, productCode, productId, this.Type, major, minor);
				return record;
			}
		}

		public override string Expiration { get { return Record.Expiration.ToLongDateString(); } }
		public override bool RequiresActivation { get { return Record.RequiresActivation; } }
		public override LicenseStatus Status { get { return Record.Status; } }
		public override string Key { get { return Record.Key; } }
		public override string CompanyName { get { return Record.CompanyName; } }
		public override string UserName { get { return Record.UserName; } }

		public override bool Expired
		{
			get
			{
				LicenseStatus status = Status;
				return status == LicenseStatus.TrialExpired || status == LicenseStatus.BetaExpired || status == LicenseStatus.ActivationGracePeriodExpired;
			}
		}

		protected internal override bool IsKeyValid(string key)
		{
			return LicenseStore.IsKeyValid(key, productCode, productId, major, minor);
		}

		/// <summary>
		/// The same product in each newer version that the licence library knows of.
		/// </summary>
		public UltraProductInfoBase[] AllNewerProducts
		{
			get
			{
				Version[] versions = LicenseStore.FindNewerVersions(registryPath, productId, major, minor);
				UltraProductInfoBase[] products = new UltraProductInfoBase[versions.Length];
				for (int i = 0; i < versions.Length; i++)
					products[i] = new UltraProductInfo(ProductName, registryPath, productCode, productId, showPrompt, Type, (byte)versions[i].Major, (byte)versions[i].Minor);
				return products;
			}
		}

		/// <summary>
		/// Tells the user which product licence is used, when the product asks for it and the
		/// licence is not a full one.
		/// </summary>
		public void DisplayPrompt()
		{
			if (!showPrompt || Status == LicenseStatus.Licensed)
				return;

			string text = Expiration.Length > 0 ? ProductName + " (" + Status + ", " + Expiration + ")" : ProductName;
			MessageBox.Show(text, SR.GetString("LicensedProductPromptDialogTitle", ProductName), MessageBoxButtons.OK, MessageBoxIcon.Information);
		}
	}

	#endregion // UltraProductInfo
}
