/*
 * Supplies .NET component licensing for types marked with an UltraLicenseAttributeBase-derived
 * attribute. GetLicense finds that attribute and then branches on the usage mode. At design time
 * it picks the strongest product status from AllProducts and saves the resulting key into the
 * license context. At runtime it checks the saved key against LicensedWithProducts. UltraLicense
 * carries the component name, product info and an optional key, while UltraProductInfoBase is the
 * abstract product description whose Status and IsKeyValid drive both paths. BetaProductInfo is
 * one concrete product whose status depends on an expiration date.
 */
#region Using directives

using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Runtime.InteropServices;

using Infragistics.Win.MultiFileLicense;
using System.Resources;
using System.Reflection;

#endregion

namespace Infragistics.Web.UI.Framework
{
	#region UltraLicenseProvider

	[EditorBrowsable(EditorBrowsableState.Never)]
	public sealed class UltraLicenseProvider : LicenseProvider
	{
		/// <summary>
		/// Static, so the trial warning is shown at most once per application domain; it is set
		/// before the message box appears, so a failed display is not retried.
		/// </summary>
		private static bool hasDisplayedRuntimeDemoMsg;

		#region License Provider 

		// GetLicense()
		// Called by the designer or the compiler to 
		// get a valid license
		//
		public override License GetLicense( 
			LicenseContext     context, 
			Type               type,
			object             instance,
			bool               allowExceptions)
		{
			// Stays null when the context is null, or when no license attribute is found and
			// exceptions are not allowed.
			UltraLicense uLic = null;            
			if (context != null)
			{
				// Look up the design-time or runtime license provider
				// based on the license attribute
				//
				UltraLicenseAttributeBase attr = this.GetLicenseAttribute( type, instance, allowExceptions);
				if (attr != null)
				{
					// The runtime usage mode is hit when an application is executed
					//
					if (context.UsageMode == LicenseUsageMode.Runtime)
					{
						// validate the runtime license key
						//
						string key;
						try
						{
							// Any failure while reading the saved key is treated as having no key,
							// which sends GetRunTimeLicense down its no-key branch.
							key = context.GetSavedLicenseKey( type, null );
						}
						catch ( Exception )
						{
							key = null;
						}
                        
						uLic = this.GetRunTimeLicense(key, type, instance, allowExceptions, attr);
					}
					else
					{
						// The design-time mode happens when the user first
						// drops or draws the component onto a Form in the designer.
						// Perform license validation and retrieval at this time.
						//

						// Get the license and if one is available, save it as a runtime license
						// for those case when the application executes as it is built later on.
						uLic = this.GetDesignTimeLicense(type, instance, allowExceptions, attr);
        
						if (uLic != null) 
						{
							// Persisting the key lets a later runtime check read it back through
							// GetSavedLicenseKey.
							context.SetSavedLicenseKey(type, uLic.LicenseKey);
						}
					}
				}
			}
			return uLic;
		}

		private UltraLicenseAttributeBase GetLicenseAttribute(Type type, object instance, bool allowExceptions)
		{
			UltraLicenseAttributeBase attr = null;
			// Inherited attributes are ignored because inherit is false, and the first matching
			// attribute on the type itself wins.
			object[] attributes = type.GetCustomAttributes( false );
			if(attributes != null)
			{
				for ( int i=0; i < attributes.Length; ++i )
				{
					attr = attributes[i] as UltraLicenseAttributeBase;
					if ( attr != null )                    
						break;
				}
			}

			if (attr == null)
			{
				// With exceptions disallowed the method returns null, and GetLicense then returns
				// no license.
				if ( allowExceptions )
					throw new LicenseException( type, instance, "License attribute not found" );
			}
			return attr;
		}

		private UltraLicense GetDesignTimeLicense(Type type, object instance, bool allowExceptions,UltraLicenseAttributeBase licenseAttribute)
		{
			UltraProductInfoBase[] productList = licenseAttribute.AllProducts;

			if(productList == null || productList.Length < 1)
				return null;

			UltraProductInfoBase trialInfo = null;

			for(int i=0;i<productList.Length;i++)
			{
				// Keeps the product whose Status has the larger underlying enum value; the
				// comparison is strict, so on a tie the earlier product stays. The loop stops as
				// soon as the kept product is Licensed.
				if(trialInfo == null || (int)trialInfo.Status < (int)productList[i].Status) 
					trialInfo = productList[i];

				if(trialInfo.Status == LicenseStatus.Licensed)
					break;
			}

			if(trialInfo == null)
			{
				if ( allowExceptions ) 
					throw new LicenseException( type, instance, SR.GetString( "LicenseExceptionUnlicensed" ) );
			}
			else
			{
				switch (trialInfo.Status)
				{
					case LicenseStatus.BetaValid:
					case LicenseStatus.TrialValid:
					case LicenseStatus.ActivationGracePeriodValid:
					case LicenseStatus.Licensed:
						// The prompt is shown only for UltraProductInfo products and only when
						// exceptions are allowed.
						UltraProductInfo info = trialInfo as UltraProductInfo;
					
						if(info != null)
						{
							if(allowExceptions)
								info.DisplayPrompt();
						}

						// Built without an explicit key, so LicenseKey falls back to the product's
						// own Key, which GetLicense then saves.
						return new UltraLicense(licenseAttribute.ComponentName, trialInfo);

					case LicenseStatus.ActivationGracePeriodExpired:
						// Each failure case throws only when exceptions are allowed; otherwise it
						// breaks out and the method returns null.
						if ( allowExceptions ) 
							throw new LicenseException( type, instance, 
								SR.GetString( "LicenseExceptionGracePeriodExpired", trialInfo.ProductName, trialInfo.Expiration));

						// Fail!
						break;

					case LicenseStatus.BetaExpired:
						if ( allowExceptions ) 
							throw new LicenseException( type, instance, 
								SR.GetString( "LicenseExceptionBetaExpired", trialInfo.ProductName, trialInfo.Expiration));

						// Fail!
						break;

					case LicenseStatus.TrialExpired:
						if ( allowExceptions ) 
							throw new LicenseException( type, instance, 
								SR.GetString( "LicenseExceptionTrialExpired", trialInfo.ProductName, trialInfo.Expiration));
						// Fail!
						break;

					case LicenseStatus.CDKeyValid:
						if ( allowExceptions )
							throw new LicenseException( type, instance, 
								SR.GetString( "LicenseExceptionIncomplete" ) );

						// Fail!
						break;

					case LicenseStatus.CDKeyInvalid:
						if ( allowExceptions ) 
							throw new LicenseException( type, instance,
							SR.GetString( "LicenseExceptionInvalidCDKey" ) );
						// Fail!
						break;

					case LicenseStatus.RegKeyNotFound:
						if ( allowExceptions ) 
							throw new LicenseException( type, instance, 
								SR.GetString( "LicenseExceptionInformationNotFound" ) );
						// Fail!
						break;

					case LicenseStatus.InsufficientSecurityPermissions:
						if ( allowExceptions ) 
							throw new LicenseException( type, instance, 
								SR.GetString( "LicenseExceptionSecurityPermission" ) );
						// Fail!
						break;

					case LicenseStatus.UnableToLocateLicenseAssembly:
						if ( allowExceptions ) 
							throw new LicenseException( type, instance, 
								"Unable to locate license assembly." );
						// Fail!
						break;

					// Unchecked and any unlisted status fail silently, even when exceptions are
					// allowed.
					case LicenseStatus.Unchecked:
					default:
						break;	// Fail!
				}
			}

			// If we've reached this far we couldn't obtain a valid license
			return null;

		}

		private UltraLicense GetRunTimeLicense(string key, Type type, object instance, bool allowExceptions, UltraLicenseAttributeBase licenseAttribute)
		{
			// Runtime validation uses LicensedWithProducts, not the AllProducts list used at
			// design time.
			UltraProductInfoBase[] productList = licenseAttribute.LicensedWithProducts;
			if( productList == null )
				return null;

			if( key == null )
			{
				// With no saved key, a license is issued for the first product with an
				// empty-string key, so LicenseKey returns that empty string rather than the
				// product's key; an empty product array fails at index 0.
				return new UltraLicense(licenseAttribute.ComponentName, productList[0], string.Empty );
			}
			else
			{
				bool hasWebFormsComp = false;

				// Any web forms component in the list suppresses the trial warning for every
				// product.
				for( int i=0; i < productList.Length; i ++ )
				{
					if( productList[i].Type == ProductType.WebFormsComponent )
					{
						hasWebFormsComp = true;
						break;
					}
				}

				for( int i=0; i < productList.Length; i ++ )
				{
					// The first product that accepts the key supplies the license; later products
					// are not checked.
					if( productList[i].IsKeyValid( key ) )
					{
						if(!hasDisplayedRuntimeDemoMsg && !hasWebFormsComp)
						{
							// The warning needs all of these together: not yet shown, no web forms
							// component, exceptions allowed, and the key exactly equal to
							// "{Trial}".
							if (allowExceptions && key == "{Trial}")
							{
								try
								{
									hasDisplayedRuntimeDemoMsg = true;

									string text	 = SR.GetString( "LicenseExceptionUnlicensedProgram", productList[i].ProductName );
									string caption = SR.GetString( "LicensedProductPromptDialogTitle", productList[i].ProductName );
									
									// Any exception while showing the message box is swallowed,
									// and the license is still returned below.
									MessageBox.Show( text, caption, MessageBoxButtons.OK, MessageBoxIcon.Warning );
								}
								catch
								{
								}
							}
						}

						return new UltraLicense(licenseAttribute.ComponentName, productList[i], key);
					}
				}

				// No product accepted the key; without exceptions allowed the method falls through
				// to null.
				if ( allowExceptions ) 
					throw new LicenseException( type, instance, "Invalid license key" );
			}

			return null;
		}

		#endregion // License Provider
	}

	#endregion // UltraLicenseProvider

	#region UltraLicense

	[EditorBrowsable(EditorBrowsableState.Never)]
	public class UltraLicense : License
	{
		private UltraProductInfoBase	productInfo;
		private string					key;
		private string					componentName;


		internal UltraLicense(string componentName,UltraProductInfoBase productInfo)
		{
			this.productInfo = productInfo;
			this.componentName = componentName;
		}
		// Overloaded version of the constructor that takes in the license key.
		//
		internal UltraLicense(string componentName,UltraProductInfoBase productInfo,string key)
		{
			this.productInfo = productInfo;
			this.key = key;
			this.componentName = componentName;
		}

		public UltraProductInfoBase ProductInfo
		{
			get{return this.productInfo;}
		}
        
		public string ComponentName
		{
			get{return this.componentName;}
		}

		public override void Dispose()
		{
		}

		/// <summary>
		/// A null key comes only from the two-argument constructor, so only those licenses defer to
		/// the product's Key; an empty-string key is returned as is.
		/// </summary>
		public override string LicenseKey
		{
			get 
			{
				// If we have a key, return it; otherwise use the key of the product info.
				//
				if ( null != this.key )
					return this.key;

				return this.productInfo.Key;
			}
		}
	}

	#endregion // UltraLicense

	#region UltraProductInfoBase

	[EditorBrowsable(EditorBrowsableState.Never)]
	public abstract class UltraProductInfoBase
	{
		private string productName;
		private ProductType productType;

		public abstract string Expiration{ get; }		
		public abstract bool RequiresActivation{ get; }
		public abstract bool Expired{ get; }
		public abstract LicenseStatus Status{ get; }		
		public abstract string Key{ get; }
		public abstract string CompanyName{ get; }
		public abstract string UserName{ get; }

		/// <summary>
		/// Called by the runtime path with a non-null key, since a null key is handled before the
		/// product loop.
		/// </summary>
		protected internal abstract bool IsKeyValid(string key);

		/// <summary>
		/// This constructor leaves the product type at its enum default.
		/// </summary>
		internal UltraProductInfoBase( string productName)
		{
			this.productName = productName;
		}

		internal UltraProductInfoBase( string productName, ProductType productType)
		{
			this.productName = productName;
			this.productType = productType;
		}

		public string ProductName{ get{return productName;} }
		public ProductType Type { get{ return this.productType; } }
	}

	#endregion // UltraProductInfoBase

	#region BetaProductInfo

	[EditorBrowsable(EditorBrowsableState.Never)]
	public sealed class BetaProductInfo : UltraProductInfoBase
	{
		static internal readonly char[] BETAKEY = { 'B', 'E', 'T', 'A', '_', 'K', 'E', 'Y', '_', 'P', 'L', 'A', 'C', 'E', 'H', 'O', 'L', 'D', 'E', 'R' };

		/// <summary>
		/// Every instance gets the same fixed key built from BETAKEY.
		/// </summary>
		private string key = new string(BETAKEY);

		private DateTime expirationDate;

		public static DateTime BetaTimeOutDate()
		{
			return new DateTime(2008,2,29);
		}


		public BetaProductInfo(string productName,DateTime expirationDate):base(productName)
		{
			this.expirationDate = expirationDate;
		}

		public BetaProductInfo(string productName,DateTime expirationDate, ProductType productType )
			:base(productName, productType) 
		{
			this.expirationDate = expirationDate;
		}

		public override string Expiration	{get{return expirationDate.ToLongDateString();} }
		public override bool RequiresActivation { get { return false; } }

		/// <summary>
		/// A beta product reports only BetaExpired or BetaValid, and which one depends solely on
		/// the expiration date.
		/// </summary>
		public override LicenseStatus Status
		{
			get
			{
				if ( Expired )				
					return LicenseStatus.BetaExpired;
				else
					return LicenseStatus.BetaValid;
			}
		}

		public override string Key {get{return key;} }
		public override string CompanyName  { get { return string.Empty; } }
		public override string UserName { get { return string.Empty; } }

		protected internal override bool IsKeyValid(string key)
		{
			// Accepts either a null key or an exact match with this product's fixed key.
			return key == null || key == this.key;
		}

		
		/// <summary>
		/// Compares whole days against the stored date, so a product expiring on day D is still
		/// valid on D and expired from D plus one, assuming the stored date has no time part.
		/// </summary>
		public override bool Expired		{get{ return DateTime.Today > expirationDate; } }
	}


	#endregion // BetaProductInfo
}
