using Infragistics.Web.Design;
using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Globalization;
using System.IO;
using System.Net;
using System.Web.UI;
using System.Web.UI.Design;
using System.Web.UI.WebControls;

namespace Infragistics.Web.UI.Framework.AppStyling
{
	public class StyleBot
	{
		#region Constants, class member and initialization

		/// <summary>
		/// Static, so it is shared by every StyleBot in the AppDomain.
		/// </summary>
		internal static Hashtable	designCssFiles;

		private const string Prefix = "ig_";
		private const string ImageDirectoryDefault = "/ig_common/images/";
		private const string ImageSubDirectoryDefault = "images/";

		private Control				control;
		private IProvideAppStyling	_iProvideAppStyling;
		private CssBuilder			styleRepo;
		private int					designMode;
		private bool				afterPreRender;
		private string				appStylePathResolved;
		
		private MemoryStream		_stream;
		private StringWriter		_streamWriter;
		private System.Web.UI.HtmlTextWriter	_htmlWriter;
		private System.Web.UI.HtmlTextWriter	_targetWriter;

		private AppStyleInfo		styleInfo;
		private string				styleSetName;
		private bool				compatibilityMode;

		// A directory of the images in the drop down that changes based on the preferred style set
		private string				_imgDirectory;

		/// <summary>
		/// Key of the list of controls registered through RegisterPageControl, kept in the Items of their page.
		/// They are checked to see if they have a style set name... and if they do they are used to supply the best one for the page.
		/// </summary>
		private static readonly object pageControlsKey = new object();

		/// <summary>
		/// Default Constructor
		/// </summary>
		/// <param name="control">The control to which the Bot provides core services</param>
		/// <param name="iProvideAppStyling">Same as control, but supplies interface to access properties generically.</param>
		public StyleBot(Control control, IProvideAppStyling iProvideAppStyling)
		{
			this.control = control;
			this._iProvideAppStyling = iProvideAppStyling;
		}

		/// <summary>
		/// The control this bot is servicing
		/// </summary>
		public Control Control{ get { return this.control; } }

		/// <summary>
		/// This property is an internal property
		/// </summary>
		public bool CompatibilityMode
		{
			get { return compatibilityMode; }
			set { compatibilityMode = value; }
		}

		/// <summary>
		/// Returns the style info which describes the roles that this control uses. The AppStyleInfo also includes the CssFileName... usually ig_shared.css
		/// </summary>
		public AppStyleInfo StyleInfo
		{
			get 
			{ 
				if (styleInfo == null)
					styleInfo = _iProvideAppStyling.AppStyleInfo;
				return styleInfo;
			}
		}

		/// <summary>
		/// Provides access to the AppStylingManager of the style repository
		/// </summary>
		public AppStylingManager AppStylingManager 
		{
			get 
			{
				if (this.IsDesignMode)
					StyleRepo.Asm.EnsureInitialized(this.Control);
				return StyleRepo.Asm;
			}
		}

		/// <summary>
		/// Lazy initializes the style repository
		/// </summary>
		internal CssBuilder StyleRepo
		{
			get
			{
				if (styleRepo == null)
					styleRepo = CssBuilder.GetCssBuilder(control, this.IsDesignMode);
				return styleRepo;
			}
		}
		#endregion
	
		# region Handle Life Cycle Methods

		/// <summary>
		/// Indicates whether a Bot is being used in design mode
		/// </summary>
		public virtual bool IsDesignMode
		{
			get
			{ 
				// 0 means not yet checked. The result is cached as 1 (design) or -1 (runtime), but
				// -1 is re-evaluated on every call, so only design mode is truly cached.
				if (designMode == -1 || designMode == 0)
				{
					if (this.control != null)
					{
						designMode = 
							(this.control.Site != null && this.control.Site.DesignMode) 
							||
							(this.control.Page != null && this.control.Page.Site != null && this.control.Page.Site.DesignMode)
							? 1 : -1;
					}
				}
				return designMode > 0;
			}
		}

		/// <summary>
		/// Perform Initialization including bridging to AppStylin more fully
		/// </summary>
		/// <param name="control"></param>
		public virtual void HandleOnInit(WebControl control)
		{
			if (control == null)
				return;

			// The control passed in replaces the one given to the constructor.
			this.control = control;

			StyleRepo.OnInit(control);

			if (this.IsDesignMode)
				((AppStylingManagerDesign)this.AppStylingManager).AddControl(this._iProvideAppStyling);

			// Clears the per-request caches so that values resolved on an earlier pass are not
			// reused.
			afterPreRender = false;
			appStylePathResolved = null;
			styleSetName = null;
		}

		/// <summary>
		/// Perform actions most controls would do on PreRender (i.e. calculate)
		/// </summary>
		public virtual void HandlePreRender()
		{
			// Set before the repository call so that later style set and path lookups may cache
			// their results. A name resolved before PreRender (the links at Init) is not kept, so a
			// style set set later in the page's life still counts.
			this.afterPreRender = true;
			this.styleSetName = null;
			if (StyleRepo != null)
				StyleRepo.OnPreRender(this.control);
		}

		/// <summary>
		/// Handles initializing styles
		/// </summary>
		public virtual void HandleInitializeStyles()
		{
			// Forces the style set name to be resolved again when the links are registered.
			styleSetName = null;

			if ((this.StyleRepo == null) || !this.EnableAppStylingResolved)
				return;

			RegisterCssLinkFiles();
		}

		public virtual void RegisterCssLinkFiles()
		{
			// First the "main" Css File, which should be the current style set or the specified or default one
			string styleSheetPath = this.Control.Page.ResolveUrl(this.FullStyleSheetPath);
			string styleSheetFileName = System.IO.Path.GetFileName(styleSheetPath);
			// No sheet is linked when the path cannot be resolved.
			if (styleSheetFileName.Length == 0)
				return;
			this.StyleRepo.AddCssLink(styleSheetPath, true);

			// Next we must add the shared couterpart
			// The shared sheet is expected in the same folder as the main sheet. Replace swaps
			// every occurrence of the file name, including any in the folder part.
			styleSheetPath = styleSheetPath.Replace(styleSheetFileName, "ig_shared.css");
			this.StyleRepo.AddCssLink(styleSheetPath, false);

		}

		/// <summary>
		/// Allow style elements, etc., to render themselves i.e. AppStyleStyleElement.Render
		/// </summary>
		/// <param name="htmlWriter"></param>
		public virtual void HandleRender(HtmlTextWriter htmlWriter)
		{
			// Drops the cached image directory so that each render resolves it again.
			this._imgDirectory = null;
			if (StyleRepo != null)
				StyleRepo.OnRender(this.control, htmlWriter);
		}

		/// <summary>
		/// This method takes a role from the control, looks it up and if we have an index of a supporting role found, 
		/// it hooks it up with a class name
		/// </summary>
		/// <param name="style"></param>
		/// <returns></returns>
		public string GetStyleClassString(string style)
		{
			return GetStyleClassString(style, null);
		}

		/// <summary>
		/// This method takes a role and if we have an index of a supporting base role found, 
		/// it hooks it up with a class name
		/// </summary>
		/// <param name="localStyle">The role the control wants</param>
		/// <param name="sharedStyle">The base role to support old classes</param>
		/// <returns>the class name for the role (i.e. foo-button-hover modifies foo-button with -hover)</returns>
		public string GetStyleClassString(string localStyle, string sharedStyle)
		{
			// when there is no base class
			if (sharedStyle == null || sharedStyle.Length == 0)
				return string.Format(CultureInfo.InvariantCulture, "{0}{1}{2}",this._iProvideAppStyling.StylePrefix, this.StyleSetNameResolved, localStyle);

			// when there is no local class
			if (localStyle == null || localStyle.Length == 0)
				return string.Format(CultureInfo.InvariantCulture, "{0}{1}{2}", Prefix, this.StyleSetNameResolved, sharedStyle);
			
			// here, we have both so share both base and one with application (i.e. container and operator)
			return string.Format(CultureInfo.InvariantCulture, "{0}{1}{2} {3}{4}{5}"
				, Prefix, this.StyleSetNameResolved, sharedStyle, this._iProvideAppStyling.StylePrefix, this.StyleSetNameResolved, localStyle);
		}

		/// <summary>
		/// Remaps from externally supplied index to the corresponlding class name
		/// </summary>
		/// <param name="roleIndex">Index of role to ingterpret</param>
		/// <returns>A class name</returns>
		public string GetStyleClassString(int roleIndex)
		{
			RoleInfo[] role = StyleInfo.RoleInfo();
			// An out-of-range index gives an empty class string rather than an exception.
			if (roleIndex < 0 || roleIndex >= role.Length)
				return string.Empty;

			RoleInfo ri = role[roleIndex];
			string baseRole = StyleInfoCatalog.GetBaseRoleName(ri.BaseRoleName);
			return this.GetStyleClassString(ri.RoleName, baseRole);
		}

		/// <summary>
		/// Remaps from externally supplied index to the corresponlding class name
		/// </summary>
		/// <param name="roleIndex">Index of role to ingterpret</param>
		/// <param name="customCssClass">additional class names to adapt</param>
		/// <returns>A class name</returns>
		public string GetStyleClassString(int roleIndex, string customCssClass)
		{
			string cssFromStyle = string.Empty;
			string space = string.Empty;
			if (this.AppStylingManager.EnableAppStyling)
			{
				cssFromStyle = this.GetStyleClassString(roleIndex);
				// customCssClass must not be null when app styling is enabled, because its Length
				// is read here.
				if (cssFromStyle.Length > 0 && customCssClass.Length > 0)
					space = " ";
			}
			return string.Format(CultureInfo.InvariantCulture, "{0}{1}{2}"
				, cssFromStyle, space, customCssClass);
		}

		/// <summary>
		/// Do design time replacement of application styles with embedded styles to provide full design time support for runtime style sets
		/// where style roles are declared external to the page.
		/// </summary>
		/// <param name="targetWriter"></param>
		/// <returns></returns>
		public virtual HtmlTextWriter HandleInitRender(HtmlTextWriter targetWriter)
		{
			if (control == null || !this.IsDesignMode)
				return targetWriter;
			else
			{
				// In design mode, rendering is captured in a string buffer so that
				// HandlePostRender2 can inject the style sheets before writing to the real writer.
				_targetWriter = targetWriter;
				_streamWriter = new StringWriter(CultureInfo.InvariantCulture);
				_htmlWriter = new DesignTimeHtmlTextWriter(_streamWriter);
				return _htmlWriter;
			}
		}

		public void HandlePostRender2()
		{
			if (control == null || !this.IsDesignMode)
				return;

			// Both writers must be flushed before the buffer is read, or trailing output would be
			// lost.
			_htmlWriter.Flush();
			_streamWriter.Flush();

			string styleSheetPath = FullStyleSheetPath;
			string styleSheetFileName = System.IO.Path.GetFileName(styleSheetPath);
			string cssPath = styleSheetFileName.Length == 0 ? styleSheetPath : styleSheetPath.Replace(styleSheetFileName, "");
			string sharedPath = styleSheetFileName.Length == 0 ? styleSheetPath : styleSheetPath.Replace(styleSheetFileName, "ig_shared.css");
			
			string html = _streamWriter.ToString();

			// Find the end of the open HTML tag
			int headIndex = html.IndexOf('>');

			System.Net.WebClient wc = new System.Net.WebClient();
			wc.Credentials = System.Net.CredentialCache.DefaultCredentials;
			Stream file = null;
			Stream sharedFile = null;
			// Each sheet is opened on its own, and failures are swallowed, so a missing sheet just
			// adds nothing to the block.
			if (styleSheetPath.ToLower().StartsWith("http"))
			{
				try
				{
					file = wc.OpenRead(styleSheetPath);
				}
				catch{}
				try
				{
					sharedFile = wc.OpenRead(sharedPath);
				}
				catch{}
	
			}
			else
			{
				try
				{
					sharedFile = new FileStream(sharedPath, FileMode.Open, FileAccess.Read);
				}
				catch{}
				try
				{
					file = new FileStream(styleSheetPath, FileMode.Open, FileAccess.Read);
				}
				catch{}
			}
		
			string cssString = "";
			string sharedCssString = "";
		
			if (file != null)
			{
				StreamReader reader = new StreamReader(file);
				cssString = reader.ReadToEnd();
				reader.Close();
			}

			if (sharedFile != null)
			{
				StreamReader reader = new StreamReader(sharedFile);
				sharedCssString = reader.ReadToEnd();
				reader.Close();
			}

			string styleBlock = "<style type='text/css'>";
			// Shared rules come first so that the style set sheet, emitted later, wins in the
			// cascade.
			styleBlock += ReplaceImagePath(sharedCssString, cssPath);
			styleBlock += ReplaceImagePath(cssString, cssPath);
			styleBlock += "</style>";
			html = html.Insert(headIndex + 1, styleBlock);

			_targetWriter.Write(html);
			_htmlWriter.Close();
			_streamWriter.Close();
		}

		private string ReplaceImagePath(string css, string cssPath)
		{
			string returning = css;
		
			// Fix paths of the image URLs
			int idxCurrent = returning.IndexOf("url(");
			while (idxCurrent != -1)
			{
				// Advance our pointer by 5, it might point to something like 'url(' so we need to get the index of the ')' 
				int idxLast = idxCurrent + 5;
				// Occurrences in the first 7 characters are never rewritten.
				if (idxCurrent > 6)
				{
					idxLast = returning.IndexOf(")", idxCurrent);
					// Only relative URLs are prefixed: no ':' (so no scheme or drive) and no
					// leading '/'. For example, url(img/a.gif) becomes url(<cssPath>img/a.gif).
					if (idxLast > idxCurrent && returning.IndexOf(":", idxCurrent, idxLast - idxCurrent) < 0 && returning[idxCurrent + 4] != '/')
						returning = returning.Insert(idxCurrent + 4, cssPath);
				}
				idxCurrent = returning.IndexOf("url(", idxLast);
			}
			return returning;
		}

		#endregion

		#region Miscellaneous Helper Methods

		/// <summary>
		/// Indicates whether application styling is enabled
		/// </summary>
		public virtual bool EnableAppStylingResolved
		{
			get
			{
				return this.AppStylingManager.EnableAppStyling;
			}
		}

		/// <summary>
		/// Returns the style set name to be used when rendering.
		/// </summary>
		/// <returns>The style set name</returns>
		public virtual string StyleSetNameResolved
		{
			get 
			{
				// The cached name is used only after PreRender; before that, the name is resolved
				// again on every call.
				if (this.afterPreRender && this.styleSetName != null)
					return this.styleSetName;

				IProvideAppStyling p = this._iProvideAppStyling;

				// Get Style Set Name first from the Control, if it's defined in the control
				string styleSetName = p.StyleSetName;
				if (styleSetName != null && styleSetName.Length > 0)
				{
					// "default" in any case maps to the empty name, which path building turns back
					// into the "Default" folder.
					if (styleSetName.ToLower(CultureInfo.InvariantCulture).Equals("default"))
						styleSetName = string.Empty;

					this.styleSetName = styleSetName;

					return styleSetName;
				}

				// Now check if the parent panel (pageControl) of the web control has a style set name
				IProvideAppStyling iProvideAppStyling = GetPageControl(this.control);
				if (iProvideAppStyling != null)
				{
					styleSetName = iProvideAppStyling.StyleSetName;
					// A page control with a null StyleSetName would throw here.
					if (styleSetName.ToLower(CultureInfo.InvariantCulture).Equals("default"))
						styleSetName = string.Empty;

					this.styleSetName = styleSetName;

					// An empty name from the page control is cached, but resolution still falls
					// through to the manager's name.
					if (styleSetName.Length > 0)
						return styleSetName;
				}

				if (this.StyleRepo != null)
					this.styleSetName = this.AppStylingManager.StyleSetName;
				else
					this.styleSetName = string.Empty;

				return this.styleSetName;
			}
		}

		/// <summary>
		/// This property indicates the path from which the app style set is instantiated
		/// </summary>
		public string StyleSetPathResolved
		{
			get
			{
				IProvideAppStyling p = this._iProvideAppStyling;
				if (p != null && p.StyleSetPath != null && p.StyleSetPath.Length > 0)
					return p.StyleSetPath;

				IProvideAppStyling iProvideAppStyling = GetPageControl(this.control);
				if (iProvideAppStyling != null)
				{
					string styleSetPath = iProvideAppStyling.StyleSetPath;
					// A page control with a null StyleSetPath would throw here.
					if (styleSetPath.Length > 0)
						return styleSetPath;
				}

				if (this.StyleRepo != null && this.AppStylingManager.StyleSetPath != null && this.AppStylingManager.StyleSetPath.Length > 0)
					return this.AppStylingManager.StyleSetPath;

				return string.Empty;
			}
		}

		/// <summary>
		/// Returns the path to the CSS files from anywhere, excpet from the CSS file
		/// I.e. StyleSetPath: resolved to the file path to the style set folder.  
		/// I.e. ../../ig_ThemeReps/Main2008/Default
		/// </summary>
		private string AppStylePathResolved
		{
			get
			{
				return GetAppStylePath(false);
			}
		}

		public string FullStyleSheetPath
		{
			get 
			{
				return GetAppStylePath(true);
			}
		}

		/// <summary>
		/// Returns the path to the current style for the css
		/// </summary>
		/// <param name="css"></param>
		/// <returns></returns>
		private string GetAppStylePath(bool css)
		{
			// Directory lookups reuse the cached folder; full sheet paths are always rebuilt.
			if (!css && appStylePathResolved != null)
				return appStylePathResolved;

			IProvideAppStyling p = this._iProvideAppStyling;
			if (p == null)
				return null;

			string appStylePath = p.StyleSetPath;

			// Starts with a path like C:\\something\\dir.css
			int index;
			// Mode 1: StyleSetPath names a .css file directly, and the folder is the part up to
			// the last '/'.
			if (appStylePath != null && appStylePath.EndsWith(".css"))
			{
				// Normalize the path so it only uses forward slashes
				if (appStylePath.IndexOf('\\') >= 0)
					appStylePath = appStylePath.Replace("\\", "/");
				index = appStylePath.LastIndexOf('/');

				// Don't bother trying to normalize these, this is an invalid path
				if (index < 0)
					appStylePath = null;
				else
				{
					// The folder is cached only after PreRender, when the inputs are taken to be
					// final.
					if (appStylePathResolved == null && this.afterPreRender)
						// Make the path to the directory resolved and remove the file name from the path
						appStylePathResolved = appStylePath.Substring(0, index + 1);

					if (css)
						return appStylePath;

					if (appStylePathResolved != null)
						return appStylePathResolved;
					else
						return appStylePath.Substring(0, index + 1);
				}
			}

			string styleFile = p.StyleSheetFileName;
			// With a cached folder, the sheet path is that folder plus StyleSheetFileName.
			if (appStylePathResolved != null)
			{
				if (!css)
					return appStylePathResolved;
				else
					return appStylePathResolved + styleFile;
			}

			// Get this information from the control's iProvideAppStyling interface
			if (appStylePath == null || appStylePath.Length == 0)
			{
				IProvideAppStyling iProvideAppStyling = GetPageControl(this.control);
				if (iProvideAppStyling != null)
				{   
					// Check if the control/page has an appearance path set
					appStylePath = iProvideAppStyling.StyleSetPath;

					// We don't have appearance path set , so grab the manager's appearance 
					if (appStylePath.Length == 0)
						appStylePath = AppStylingManager.StyleSetPath;
				}
				else
					appStylePath = AppStylingManager.StyleSetPath;
			}

			if (! appStylePath.EndsWith("/"))
				appStylePath += "/";

			string styleSetName = this.StyleSetNameResolved;
			if (styleSetName.Length == 0)
				styleSetName = "Default";

			appStylePath = AppStylingManager.ResolveUrlPath(appStylePath + styleSetName + "/" + styleFile, this.Control);

			// Normalize the path so it only uses forward slashes
			appStylePath = appStylePath.Replace("\\", "/");
			index = appStylePath.LastIndexOf('/');

			if (appStylePathResolved == null && this.afterPreRender)
				appStylePathResolved = appStylePath.Substring(0, index + 1);

			if (css)
				return appStylePath;

			if (appStylePathResolved != null)
				return appStylePathResolved;
			else
				return appStylePath.Substring(0, index + 1);
		}

		/// <summary>
		/// Handle RefreshDesignTimeControl
		/// </summary>
		/// <param name="enableAppStyling"></param>
		/// <param name="styleSetName"></param>
		/// <param name="styleSetPath"></param>
		public void HandleDesignRefresh(bool enableAppStyling, string styleSetName, string styleSetPath)
		{
			IProvideAppStyling p = this._iProvideAppStyling;
			if (p != null)
				p.ParsedStyles = null;
			this.styleSetName = null;
			appStylePathResolved = null;
			if (StyleRepo != null)
			{
				this.AppStylingManager.EnableAppStyling = enableAppStyling;
				this.AppStylingManager.StyleSetName = styleSetName;
				this.AppStylingManager.StyleSetPath = styleSetPath;
			}
			this.RefreshDesignTimeControl();
		}

		/// <summary>
		/// Allow designers to be forced to update design time controls.
		/// </summary>
		public void RefreshDesignTimeControl()
		{
			ISite site = GetSite(this.control);
			if (site == null)
				return;

			IDesignerHost designerHost = site.GetService(typeof(IDesignerHost)) as IDesignerHost;
			if (designerHost != null)
			{
				ControlDesigner designer = designerHost.GetDesigner(this.Control) as ControlDesigner;
				if (designer != null)
					designer.UpdateDesignTimeHtml();
			}
		}

		/// <summary>
		/// Update all the design time controls of the page.
		/// Call this method when you see random or inconsistent style applied to one of the controls in the page.
		/// </summary>
		/// <param name="page"></param>
		public void RefreshDesignTimeControls(Page page)
		{
			if (this.IsDesignMode)
				AppStylingManagerDesign.configFileManager.UpdateAllDesignControls(page);
		}
		
		/// <summary>
		/// Allow ImageDirectory to be overridden specifically for the control... thus it still has to be resolved to be a specific one
		/// but it does not have to be handled by the configuration file
		/// </summary>
		public string ImageDirectoryOverride { get { return this.AppStylingManager.ImageDirectoryOverride; } }

		/// <summary>
		/// Resolves and imagedirectory for a specific web control
		/// </summary>
		public string ImageDirectoryResolved()
		{
			IProvideAppStyling p = this._iProvideAppStyling;
			// Precedence: the control's ImageDirectory, then the manager override, then the style
			// set's "images/" folder.
			if(p != null && p.ImageDirectory != null && p.ImageDirectory.Length > 0)
				return control.Page.ResolveUrl(p.ImageDirectory);
			if (ImageDirectoryOverride != null && ImageDirectoryOverride.Length > 0)
				return control.Page.ResolveUrl(ImageDirectoryOverride);

			if (this.EnableAppStylingResolved)
				return this.GetAppStylePath(false) + ImageSubDirectoryDefault;
			else
				return control.Page.ResolveUrl(ImageDirectoryDefault);
		}

		#endregion

		#region ResolveImageUrl

		public string ResolveImageUrl(string imageUrl)
		{
			return this.ResolveImageUrl(imageUrl, false);
		}

		internal string ResolveImageUrl(string imageUrl, bool useCache)
		{
			if (imageUrl == null || imageUrl.Length == 0)
				return imageUrl;

			// Rooted, relative-dot or schemed URLs are resolved as they are; bare names are placed
			// under the image directory.
			if (imageUrl.StartsWith("~") || imageUrl.StartsWith("/") || imageUrl.StartsWith("\\") || imageUrl.StartsWith(".") || imageUrl.IndexOf(":") != -1)
			{
				return this.AppStylingManager.ResolveUrlPath(imageUrl, this.control);
			}

			// Special Knowledge that since images are in images subdirectory, 
			// match only the very start to avoid a potential (but expensive)
			// O(n) scan
			string imgDirectory;
			if (useCache)
			{
				imgDirectory = this._imgDirectory;
				if (imgDirectory == null)
					imgDirectory = this._imgDirectory = ImageDirectoryResolved();
			}
			else
				imgDirectory = ImageDirectoryResolved();

			// Avoids adding the directory twice when the URL already starts with it.
			if (imageUrl.StartsWith(imgDirectory))
				return imageUrl;

			return imgDirectory + imageUrl;
		}

		/// <summary>
		/// This method will correct a url for an image from the CSS file, making it relative to the CSS file.
		/// </summary>
		private string FixImageUrl(string css, string cssPath)
		{
			int index = css.Length;
			// Scans backwards so that each rewrite does not shift the positions still to be
			// visited.
			while ((index = css.LastIndexOf("url(", index - 4)) > 0)
			{
				int endIndex = css.IndexOf(')', index + 4);
				if (endIndex >= index + 2)
				{
					string url = css.Substring(index + 4, endIndex - index - 4).Trim(new char[]{' ', '\'', '"'});
					// Make sure the image is not already relative to the CSS
					if (! url.StartsWith(cssPath))
					{
						bool prependThemePath = false;
						if (this.EnableAppStylingResolved)
						{
							// For example, "./images/a.gif" becomes "images/a.gif" under the style
							// set folder.
							if (url.IndexOf("./images/") == 0)
							{
								url = url.Substring(2);
								prependThemePath = true;
							}
							else if (url[0] == '_' || (Char.IsLetter(url[0]) && url.IndexOf(':') < 0))
								prependThemePath = true;
						}
						if (prependThemePath)
							url = GetAppStylePath(false) + url;
						else
							url = ResolveImageUrl(url);

						css = css.Substring(0, index + 4) + url + css.Substring(endIndex);
					}
				}
			}
		
			// IE6 expects single quote for image paths, not double quote as is needed to be in the attribute.
			return css.Replace('\"', '\'');
		}
		#endregion

		#region Runtime Utility Methods

		/// <summary>
		/// Gets a pointer to the runtime style repository
		/// </summary>
		/// <returns>Pointer to the runtime style repository (null if the object has not been lazy initialized)</returns>
		internal static AppStylingManager GetRuntimeAppStylingManager()
		{
			CssBuilder builder = CssBuilder.GetRuntimeCssBuilder();
			if (builder != null)
				return builder.Asm;
			return null;
		}

		/// <summary>
		/// Returns the site of the control or of its parent page in design mode; null at runtime
		/// </summary>
		/// <param name="control"></param>
		/// <returns></returns>
		private ISite GetSite(Control control)
		{
			if (control == null)
				return null;

			ISite site = control.Site;
			try
			{
				if (site == null && control.Page != null)
					site = control.Page.Site;
			}
			catch{}

			return site;
		}

		/// <summary>
		/// This method determines whether the parent page takes precedence in applying css.
		/// </summary>
		/// <param name="control"></param>
		/// <returns></returns>
		private IProvideAppStyling GetPageControl(Control control)
		{
			if (control.Page == null)
				return null;

			ArrayList pageControls = control.Page.Items[pageControlsKey] as ArrayList;
			if (pageControls == null)
				return null;

			// Returns the first registered control on the same page; controls from other pages are
			// skipped.
			foreach (Control c in pageControls)
			{
				if (c.Page == control.Page)
					return c as IProvideAppStyling;
			}
			return null;
		}

		/// <summary>
		/// Registers the page panel control with the Page. This control will be 
		/// read at runtime by the controls that are on the page and if it has a
		/// style set name, the controls that register themselves with this method will 
		/// then know that its StyleSetPath must be used.
		/// </summary>
		/// <param name="control"></param>
		public void RegisterPageControl(WebControl control)
		{
			// The list lives and dies with the page, so no other request sees it.
			ArrayList pageControls = control.Page.Items[pageControlsKey] as ArrayList;
			if (pageControls == null)
				control.Page.Items[pageControlsKey] = pageControls = new ArrayList();

			pageControls.Add(control);
		}

		/// <summary>
		/// Gets the a css class attribute (using the class appending generic appending algorithm).
		/// </summary>
		/// <param name="cssClass">A class name required for the control to work.</param>
		/// <param name="appStylingIndex">The index for the appStyling.</param>
		/// <returns>The set of class names to be used in the class attribute.</returns>
		internal string GetCssClassAttribute(string cssClass, int appStylingIndex)
		{
			// cssClass must not be null. A negative index means the control has no app styling
			// role.
			cssClass = cssClass.Trim();
			if (appStylingIndex < 0)
				return cssClass;

			string appStylingCssClass = this.GetStyleClassString(appStylingIndex).Trim();

			if (appStylingCssClass.Length == 0)
				return cssClass;
			
			if (cssClass.Length == 0)
				return appStylingCssClass;
			
			return cssClass + " " + appStylingCssClass;
		}

		#endregion
	}
}
