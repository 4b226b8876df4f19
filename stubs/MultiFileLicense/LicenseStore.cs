// Stand-in for the maker's licence library (Win.MultiFileLicense): the lookup behind a product's
// licence status. This stand-in holds no licence store, so no licence is ever found and no key is
// ever valid.
using System;

namespace Infragistics.Win.MultiFileLicense
{
	/// <summary>
	/// What the lookup found for one product.
	/// </summary>
	public sealed class LicenseRecord
	{
		private readonly LicenseStatus status;

		internal LicenseRecord(LicenseStatus status)
		{
			this.status = status;
		}

		public LicenseStatus Status { get { return status; } }

		/// <summary>
		/// The licence key; null when no licence was found.
		/// </summary>
		public string Key { get { return null; } }

		public DateTime Expiration { get { return DateTime.MinValue; } }

		public string CompanyName { get { return string.Empty; } }

		public string UserName { get { return string.Empty; } }

		public bool RequiresActivation { get { return false; } }
	}

	/// <summary>
	/// Finds a product's licence by its registry path, product code and id.
	/// </summary>
	public static class LicenseStore
	{
		/// <summary>
		/// Always reports that no licence information was found.
		/// </summary>
		public static LicenseRecord Find(string registryPath, string productCode, Guid productId, ProductType productType, byte major, byte minor)
		{
			if (registryPath == null || productCode == null)
				throw new ArgumentNullException(registryPath == null ? "registryPath" : "productCode");

			return new LicenseRecord(LicenseStatus.RegKeyNotFound);
		}

		/// <summary>
		/// No key is valid here.
		/// </summary>
		public static bool IsKeyValid(string key, string productCode, Guid productId, byte major, byte minor)
		{
			return false;
		}

		/// <summary>
		/// The installed versions newer than major.minor of the product; none are installed here.
		/// </summary>
		public static Version[] FindNewerVersions(string registryPath, Guid productId, byte major, byte minor)
		{
			return new Version[0];
		}
	}
}
