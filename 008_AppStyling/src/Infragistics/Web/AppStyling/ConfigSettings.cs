/*
 * Stores two string settings, a default style library path and a default style set, in the current
 * user's registry. Load and Save walk the same key chain: the company path, a key named Version
 * plus AssemblyVersion.MajorMinor, then Settings. Each parent key is closed once its child is
 * open, and Save creates any key that is missing.
 */
using System;
using System.Windows.Forms;
using Microsoft.Win32;

using Infragistics.Web.AppStyling;

namespace Infragistics.Web.AppStyling
{
	/// <summary>
	/// Per-user styling settings stored in the registry.
	/// </summary>
	public class ConfigSettings
	{
		/// <summary>
		/// Relative to HKEY_CURRENT_USER; the version and Settings keys are opened beneath it.
		/// </summary>
		const string settingsRegPath = @"Software\" + AssemblyRef.naKeyString;
		string defaultStyleLibraryPath = string.Empty;
		string defaultStyleSet = string.Empty;

		/// <summary>
		/// Initializes a new instance of the <see cref="ConfigSettings"/> class.
		/// </summary>
		public ConfigSettings()
		{}

		/// <summary>
		/// Loads the settings from the current user's registry.
		/// </summary>
		public bool	Load()
		{
			RegistryKey	keyCompany	= Registry.CurrentUser.OpenSubKey( settingsRegPath );
			if ( null == keyCompany ) return false;
			// E.g. "Version8.1", so settings saved under another major/minor release are not read.
			RegistryKey	keyVersion	= keyCompany.OpenSubKey( "Version" + AssemblyVersion.MajorMinor );
			keyCompany.Close();
			if ( null == keyVersion ) return false;
			RegistryKey	keySettings	= keyVersion.OpenSubKey( "Settings" );
			keyVersion.Close();
			if ( null == keySettings ) return false;

			Object	objStyleLibraryPath = keySettings.GetValue( "DefaultStyleLibraryPath" );
			Object	objStyleSet = keySettings.GetValue( "DefaultStyleSet" );
			keySettings.Close();
			// If either value is missing, Load returns false and both properties keep their
			// previous values.
			if ( null == objStyleLibraryPath ) return false;
			if ( null == objStyleSet ) return false;

			DefaultStyleLibraryPath = objStyleLibraryPath.ToString();
			DefaultStyleSet = objStyleSet.ToString();

			return true;
		}
		public bool	Save()
		{
			// Write access is requested because CreateSubKey and SetValue are called on this
			// chain.
			RegistryKey keyCompany = Registry.CurrentUser.OpenSubKey( settingsRegPath, true );
			if ( null == keyCompany )
			{
				keyCompany = Registry.CurrentUser.CreateSubKey( settingsRegPath );
				if ( null == keyCompany ) return false;
			}

			RegistryKey keyVersion = keyCompany.OpenSubKey( "Version" + AssemblyVersion.MajorMinor, true );
			if ( null == keyVersion )
			{
				keyVersion = keyCompany.CreateSubKey( "Version" + AssemblyVersion.MajorMinor );
			}
			keyCompany.Close();
			if ( null == keyVersion ) return false;

			RegistryKey keySettings = keyVersion.OpenSubKey( "Settings", true );
			if ( null == keySettings )
			{
				keySettings = keyVersion.CreateSubKey( "Settings" );
			}
			keyVersion.Close();
			if ( null == keySettings ) return false;

			// Empty strings are stored as they are, and Load accepts them because only missing
			// values make it fail.
			keySettings.SetValue( "DefaultStyleLibraryPath", DefaultStyleLibraryPath );
			keySettings.SetValue( "DefaultStyleSet", DefaultStyleSet );
			keySettings.Close();

			return true;
		}

		/// <summary>
		/// Gets or sets the default style library path.
		/// </summary>
		/// <value>The default style library path.</value>
		public string DefaultStyleLibraryPath
		{
			get { return this.defaultStyleLibraryPath; }
			set { this.defaultStyleLibraryPath = value; }
		}
		/// <summary>
		/// Starts empty and changes only by assignment or a successful Load.
		/// </summary>
		public string DefaultStyleSet
		{
			get { return this.defaultStyleSet; }
			set { this.defaultStyleSet = value; }
		}

	}
}
