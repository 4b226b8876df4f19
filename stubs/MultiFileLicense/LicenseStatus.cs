// Stand-in for the maker's licence library (Win.MultiFileLicense): the status values that a
// product's licence lookup reports. Ordered so that a higher value is a better licence.
namespace Infragistics.Win.MultiFileLicense
{
	public enum LicenseStatus
	{
		Unchecked = 0,
		UnableToLocateLicenseAssembly,
		InsufficientSecurityPermissions,
		RegKeyNotFound,
		CDKeyInvalid,
		CDKeyValid,
		BetaExpired,
		TrialExpired,
		ActivationGracePeriodExpired,
		BetaValid,
		TrialValid,
		ActivationGracePeriodValid,
		Licensed
	}

	/// <summary>
	/// The kind of product a licence entry is made for.
	/// </summary>
	public enum ProductType
	{
		Regular = 0,
		Professional,
		Enterprise,
		DotNet,
		Web,
		WebFormsComponent,
		TrialUntilDate
	}
}
