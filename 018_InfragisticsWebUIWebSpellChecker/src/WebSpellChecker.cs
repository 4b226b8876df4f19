using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.IO;
using System.Web.UI;
using System.Web.UI.Design;
using System.Web.UI.WebControls;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.Shared.AppStyling;
using Infragistics.WebUI.WebSpellChecker.Design;
using Style = Infragistics.WebUI.Shared.Style;

[assembly: WebResource("Infragistics.WebUI.WebSpellChecker.Images.page_bg.jpg", "image/jpeg")]
[assembly: WebResource("Infragistics.WebUI.WebSpellChecker.Images.button_bg.jpg", "image/jpeg")]
[assembly: WebResource("Infragistics.WebUI.WebSpellChecker.Images.button_hover.jpg", "image/jpeg")]
[assembly: WebResource("Infragistics.WebUI.WebSpellChecker.Design.Images.WSP_designerLeft.jpg", "image/jpeg")]
[assembly: WebResource("Infragistics.WebUI.WebSpellChecker.Design.Images.WSP_designer_bg.jpg", "image/jpeg")]
[assembly: WebResource("Infragistics.WebUI.WebSpellChecker.Design.Images.WSP_designerRight.jpg", "image/jpeg")]

namespace Infragistics.WebUI.WebSpellChecker
{
	/// <summary>
	/// The spell checker of a page; it names the <see cref="WebSpellCheckerDialog"/> it uses.
	/// </summary>
	[Designer(typeof(WebSpellCheckerDesigner))]
	public class WebSpellChecker : WebControl
	{
		/// <summary>
		/// The ID of the page's spell checker dialog.
		/// </summary>
		[DefaultValue(""), Editor(typeof(WebSpellCheckerDialogEditor), typeof(UITypeEditor))]
		public string WebSpellCheckerDialogID
		{
			get { return ViewState["WebSpellCheckerDialogID"] as string ?? string.Empty; }
			set { ViewState["WebSpellCheckerDialogID"] = value; }
		}
	}

	/// <summary>
	/// The dialog of a spell checker. Its content is its <see cref="Template"/>; its look comes
	/// from its style sheet, or from the style set when app styling is on.
	/// </summary>
	[Designer(typeof(WebSpellCheckerDialogDesigner))]
	public class WebSpellCheckerDialog : WebControl
	{
		private Style badWordStyle = new Style();
		private ParsedStyleCollection parsedStyles;

		protected override HtmlTextWriterTag TagKey
		{
			get { return HtmlTextWriterTag.Div; }
		}

		[Browsable(false), PersistenceMode(PersistenceMode.InnerProperty), TemplateContainer(typeof(WebSpellCheckerDialog))]
		public ITemplate Template { get; set; }

		/// <summary>
		/// The style of a misspelt word.
		/// </summary>
		[PersistenceMode(PersistenceMode.InnerProperty), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), NotifyParentProperty(true)]
		public Style BadWordStyle
		{
			get { return this.badWordStyle; }
		}

		[DefaultValue("")]
		public string StyleSheetDirectory
		{
			get { return ViewState["StyleSheetDirectory"] as string ?? string.Empty; }
			set { ViewState["StyleSheetDirectory"] = value; }
		}

		[DefaultValue("")]
		public string StyleSheetFileName
		{
			get { return ViewState["StyleSheetFileName"] as string ?? string.Empty; }
			set { ViewState["StyleSheetFileName"] = value; }
		}

		[DefaultValue(DefaultableBoolean.Default)]
		public DefaultableBoolean EnableAppStyling
		{
			get { object o = ViewState["EnableAppStyling"]; return o == null ? DefaultableBoolean.Default : (DefaultableBoolean)o; }
			set { ViewState["EnableAppStyling"] = value; }
		}

		[DefaultValue("")]
		public string StyleSetName
		{
			get { return ViewState["StyleSetName"] as string ?? string.Empty; }
			set { ViewState["StyleSetName"] = value; }
		}

		/// <summary>
		/// The folder of the style sets; empty takes the application's setting.
		/// </summary>
		[DefaultValue("")]
		public string StyleSetPath
		{
			get { return ViewState["StyleSetPath"] as string ?? string.Empty; }
			set { ViewState["StyleSetPath"] = value; }
		}

		/// <summary>
		/// The folder of the style sets (this dialog's, else the application's), without the
		/// closing "/".
		/// </summary>
		[Browsable(false)]
		public string StyleSetPathResolved
		{
			get { return (this.StyleSetPath.Length > 0 ? this.StyleSetPath : AppStylingManager.Settings.StyleSetPath).TrimEnd('/'); }
		}

		/// <summary>
		/// The styles read from the style sheet by <see cref="CheckForCssStyleSheet"/>.
		/// </summary>
		[Browsable(false)]
		public ParsedStyleCollection ParsedStyles
		{
			get { return this.parsedStyles; }
		}

		/// <summary>
		/// The CSS text of a style, as written in a style attribute.
		/// </summary>
		public string GetStyleString(Style style)
		{
			return style.GetStyleAttributes(this).Value ?? string.Empty;
		}

		/// <summary>
		/// Reads the style sheet named by <see cref="StyleSheetDirectory"/> and
		/// <see cref="StyleSheetFileName"/> into <see cref="ParsedStyles"/>; without a file name
		/// there are none.
		/// </summary>
		public void CheckForCssStyleSheet()
		{
			this.parsedStyles = null;
			if (this.StyleSheetFileName.Length == 0)
				return;

			CSSParser parser = new CSSParser();
			parser.LoadStyleFile(this.Site, DesignerProxy.ClientScript.ResolveUrlDesignTime(this.StyleSheetDirectory + this.StyleSheetFileName, this));
			this.parsedStyles = parser.ParsedItems;
		}

		protected override void CreateChildControls()
		{
			if (this.Template != null)
			{
				this.Controls.Clear();
				this.Template.InstantiateIn(this);
			}
		}
	}

	/// <summary>
	/// Gives the designers access to the spell checker's inner helpers.
	/// </summary>
	[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
	public static class DesignerProxy
	{
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public static class ClientScript
		{
			/// <summary>
			/// Resolves an application-relative ("~/") URL to the file under the root of the web
			/// application that the designed control belongs to; other URLs are returned as given.
			/// </summary>
			public static string ResolveUrlDesignTime(string url, Control control)
			{
				IWebApplication application = control == null || control.Site == null ? null : control.Site.GetService(typeof(IWebApplication)) as IWebApplication;
				if (application == null || !url.StartsWith("~/"))
					return url;
				return Path.Combine(application.RootProjectItem.PhysicalPath, url.Substring(2));
			}
		}
	}
}
