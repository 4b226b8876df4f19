/*
 * Reads app-styling settings (enable flag, style set name and path, image directory) from the
 * "infragistics.web" configuration section and exposes them through properties. Settings hands
 * back one lazily created design-time instance when there is no current request, built by
 * reflection from the design assembly if it loads, and otherwise the instance from WebAgent. The
 * constructor initializes at once only inside a request; outside one, EnsureInitialized must run
 * before the configuration values are in place. Initialize changes a field only when the section
 * exists, and most fields only when their entry is present.
 */
using System;
using System.Collections;
using System.Reflection;
using System.ComponentModel;

using Infragistics.WebUI.Shared;
using System.Configuration;
using System.Globalization;

using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;


namespace Infragistics.WebUI.Shared.AppStyling
{
	public class AppStylingManager
	{
		public const string styleSetNameEditor = "Infragistics.WebUI.Design.StyleSetNameEditor" + ", " + AssemblyRef.DesignAssembly;

		/// <summary>
		/// Static, so every caller outside a request shares it; it is created and initialized in
		/// Settings and not reassigned anywhere else.
		/// </summary>
		private static AppStylingManager DesignTimeAppStylingManager = null;

		private bool enableAppStyling;

		/// <summary>
		/// Outside a web request, such as in a designer, one shared instance is built by reflection
		/// from the design assembly (the plain manager without it) and initialized once. During a request, the instance comes from
		/// WebAgent instead.
		/// </summary>
		public static AppStylingManager Settings
		{
			get
			{
				if (System.Web.HttpContext.Current == null)
				{
					if (DesignTimeAppStylingManager == null)
					{
						Assembly designerAssembly = Assembly.LoadWithPartialName(AssemblyRef.DesignAssembly);
						Type appStylingManagerType = designerAssembly == null ? null : designerAssembly.GetType("Infragistics.WebUI.Shared.AppStyling.AppStylingManagerDesign");
						// The design type must expose a constructor taking a WebControl, and it is
						// invoked with null. Without the design assembly the plain manager is used,
						// as during a request.
						DesignTimeAppStylingManager = appStylingManagerType == null ? new AppStylingManager(null) : appStylingManagerType.GetConstructor(new Type[] { typeof(WebControl) }).Invoke(new object[] { null }) as AppStylingManager;
						// Sets bInitialized, so later EnsureInitialized calls do not read the
						// configuration again.
						DesignTimeAppStylingManager.EnsureInitialized(null);
					}
					return DesignTimeAppStylingManager;
				}	
				else
				{
					return WebAgent.GetRuntimeAppStylingManager();
				}
			}
		}

		private string styleSetName = String.Empty;
		private string styleSetPath = "~/ig_res/";
		private string imageDirectoryOverride = string.Empty;

		private WebControl webControl;
		private IServiceProvider serviceProvider;

		internal string WebConfigPath;

		private string appRoot = String.Empty;

		protected bool DesignMode;
		protected bool bInitialized;
		
		internal AppStylingManager(WebControl control)
		{
			webControl = control;
			// Outside a request, loading is left to EnsureInitialized, which the Settings getter
			// calls.
			if (HttpContext.Current != null)
			{
				this.Initialize(control, false);
			}
		}

		internal void EnsureInitialized(Control control)
		{
			if (!bInitialized)
			{
				this.Initialize(control, false);
			}
		}

		internal virtual void Initialize(Control control, bool bForceLoadConfig)
		{
			Hashtable configSection = null;
			try
			{
				// A section that is missing or not a Hashtable gives null, leaving every field as
				// it was.
				configSection = ConfigurationManager.GetSection("infragistics.web") as Hashtable;
			}
			catch (Exception)
			{
				throw;
			}
			if (configSection != null)
			{
				string enableString = configSection["enableAppStyling"] as string;
				// Any casing of "true" turns styling on; any other value leaves the current
				// setting unchanged.
				if (enableString != null && enableString.ToLower() == "true") 
					EnableAppStyling = true;

				string stylesetNameEntry = configSection["styleSetName"] as string;
				if (stylesetNameEntry != null)
				{
					// Any casing of "default", e.g. "DEFAULT", maps to the empty name, while the
					// StyleSetName setter maps only the exact "Default".
					styleSetName = stylesetNameEntry.ToLower(System.Globalization.CultureInfo.InvariantCulture).Equals("default") ?
						string.Empty : stylesetNameEntry;
				}
				string stylesetPathEntry = configSection["styleSetPath"] as string;
				if (stylesetPathEntry != null)
				{
					// An empty entry is skipped and the "~/ig_res/" default stays; "styles"
					// becomes "styles/" before reaching the setter.
					if (stylesetPathEntry.Length > 0)
					{
						if (stylesetPathEntry[stylesetPathEntry.Length - 1] != '/')
						{
							stylesetPathEntry += '/';
						}
						StyleSetPath = stylesetPathEntry;
					}
				}

				// With the section present but this entry absent or not a string, the override
				// becomes null.
				imageDirectoryOverride = configSection["imageDirectory"] as string;
			}
			
			bInitialized = true;
		}

		public bool EnableAppStyling
		{
			get { return enableAppStyling; }
			set
			{
				if (value != enableAppStyling)
				{
					enableAppStyling = value;

				}
			}
		}

		public string StyleSetName
		{
			get { return styleSetName; }
			set
			{
				if (value != styleSetName)
				{
					if (value == "Default") value = "";
					styleSetName = value;
				}
			}
		}

		public string StyleSetPath
		{
			get { return styleSetPath; }
			set
			{
				if (value != styleSetPath)
				{
					// Passing null reaches this call and throws, because it differs from the
					// current path.
					if (!value.EndsWith("/")) 
						value = value + "/";
					styleSetPath = value;
				}
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never),
		Browsable(false)]
		public string ImageDirectoryOverride
		{
			get { return this.imageDirectoryOverride; }
			set
			{
				if (value != this.imageDirectoryOverride)
				{
					this.imageDirectoryOverride = value;
				}
			}
		}


		public virtual string ResolveUrlPath(string urlPath, Control control)
		{
			string resolvedImage = String.Empty;
			// In design mode no page is consulted and the empty string is returned; otherwise
			// control and its Page must be non-null.
			if (!DesignMode)
			{			
				resolvedImage = control.Page.ResolveClientUrl(urlPath);
			}
			resolvedImage.Replace("//", "/");
			return resolvedImage;
		}

	}

}
