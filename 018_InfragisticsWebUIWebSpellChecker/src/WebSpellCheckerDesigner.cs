using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.Design;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Windows.Forms.Design;
using System.Text;
using System.Collections;
using System.IO;

using Infragistics.WebUI.Design;

using Infragistics.WebUI.WebSpellChecker;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.Shared.AppStyling;

namespace Infragistics.WebUI.WebSpellChecker.Design
{
	#region WebSpellCheckerDesigner

	// *******************************************************
	// WebSpellCheckerDesigner

	/// <summary>
	/// Designer support for the <see cref="WebSpellChecker"/> control. 
	/// </summary>
	internal class WebSpellCheckerDesigner : DesignerBase
	{
		#region Member Variables

		private WebSpellChecker		_webSpellChecker;
		private bool checkedWebConfig = false;

		// Actionlists defined in designer
		private DesignerActionListCollection	actionLists;

		#endregion
		#region Initialize

		// *************************************************************
		/// <summary>
		/// Initializes the designer against the specified component.
		/// </summary>
		public override void Initialize(IComponent component)
		{
			this._webSpellChecker = (WebSpellChecker) component;
			base.Initialize(component);
		}
		#endregion // Initialize
		#region GetDesignTimeHtml

		// *************************************************************
		/// <summary>
		/// Returns a string of HTML that represents the control
		/// as it will be rendered. The default implementation returns 
		/// the HTML of the rendered control. If an exception occurs attempting
		/// to get the HTML, an error message is retuned in the HTML.
		/// </summary>
		public override string GetDesignTimeHtml()
		{
			// The shared web.config entry is checked once per designer instance, on the first
			// preview rather than on every redraw.
			if (!checkedWebConfig)
			{
				WebConfig wc = new WebConfig(_webSpellChecker.Site, _webSpellChecker, "web.config");
				wc.EnsureSharedInWebConfig();
				checkedWebConfig = true;
			}


			string imgLeft = string.Empty;
			string bgImg = string.Empty;
			string imgRight = string.Empty;

			string htmlDesigner = "<table cellpadding='0' cellspacing='0' style='{0}'><tr><td width='46'><img src='{1}' width='46' height='44'></td><td background='{2}'><div style='margin-left: 5px; margin-right: 5px; vertical-align: middle; line-height: 39px; font-family: Verdana, Arial, Helvetica, sans-serif; font-size: 10px; color: #000000;'>{4}</div></td><td><img src='{3}' width='4' ></td></tr></table>";

			StringBuilder sb = new StringBuilder("margin:10px;");
			CssStyleCollection css = _webSpellChecker.Attributes.CssStyle;
			// The control's inline CSS is appended after the default margin, so a margin set by
			// the user takes precedence in the preview table.
			if ( css != null && css.Count > 0 )
			{
				foreach(string s in css.Keys)
					sb.Append(s).Append(':').Append(css[s]).Append(';');
			}


			imgLeft = _webSpellChecker.Page.ClientScript.GetWebResourceUrl(typeof(WebSpellCheckerDesigner), "Infragistics.WebUI.WebSpellChecker.Design.Images.WSP_designerLeft.jpg");
			bgImg = _webSpellChecker.Page.ClientScript.GetWebResourceUrl(typeof(WebSpellCheckerDesigner), "Infragistics.WebUI.WebSpellChecker.Design.Images.WSP_designer_bg.jpg");
			imgRight = _webSpellChecker.Page.ClientScript.GetWebResourceUrl(typeof(WebSpellCheckerDesigner), "Infragistics.WebUI.WebSpellChecker.Design.Images.WSP_designerRight.jpg");

			// Placeholder {4} is the component's site name, so the preview shows the control's ID
			// as its label.
			return String.Format(htmlDesigner, sb.ToString(), imgLeft, bgImg, imgRight, this.Component.Site.Name);
		}
		#endregion // GetDesignTimeHtml

		#region AddButtonToDesigner
		internal string AddButtonToDesigner()
		{
			IDesignerHost host = GetService(typeof(IDesignerHost)) as IDesignerHost;

			// An assembly that can't be loaded leaves aVisualStudio null, so the host's path below
			// is taken. The version string decides which insertion path is used.
			System.Reflection.Assembly aVisualStudio = null;
			try { aVisualStudio = System.Reflection.Assembly.Load("Microsoft.VisualStudio.Web"); }
			catch (IOException) { }
			// If the ASP.Net version is 3.5
			if (aVisualStudio != null && aVisualStudio.FullName.Contains("9.0"))
			{
				HtmlButton htmlBtn = new HtmlButton();
				htmlBtn.Attributes.Add("runat", "server");
				htmlBtn.InnerHtml = "Check Spelling";
				htmlBtn.Attributes.Remove("innerhtml");
				// The ID is cleared before insertion so the designer assigns a unique one.
				// AddControlToDocument returns that new ID.
				htmlBtn.ID = null;
				WebFormsRootDesigner wfDesigner = (WebFormsRootDesigner)host.GetDesigner(host.RootComponent);
				string newID = wfDesigner.AddControlToDocument(htmlBtn, (Control)Component, ControlLocation.Last);
				htmlBtn = (HtmlButton)((Page)host.RootComponent).FindControl(newID);
				htmlBtn.ID = newID;
				return htmlBtn.ID;
			}

			// On other versions the button is created through the host so it gets a site and an ID
			// before it is added to the document.
			HtmlButton button = (HtmlButton)host.CreateComponent( typeof( System.Web.UI.HtmlControls.HtmlButton ) );

			button.Attributes.Add("runat", "server");
			button.InnerHtml = "Check Spelling";
			button.Attributes.Remove("innerhtml");

			WebFormsRootDesigner rootDesigner = (WebFormsRootDesigner)host.GetDesigner(host.RootComponent);
			rootDesigner.AddControlToDocument(button, (Control)Component, ControlLocation.Last);

			button = (HtmlButton)((Page)host.RootComponent).FindControl(button.ID);

			// Fix the problem that the HTML is not updated
			UpdateDesignTimeHtml();

			// Just return the named of the created button
			return button.ID;
		}
		#endregion AddButtonToDesigner

		#region Quick Design

		// *************************************************************
		/// <summary>
		/// Opens the <see cref="QuickDesignDialog"/> against the control.
		/// </summary>
		protected override void OnQuickDesignClick(object o, EventArgs e)
		{
			QuickDesignDialog dialog = null;
			DesignerTransaction	designerTransaction = null;
			try
			{
				IDesignerHost host = this.GetService(typeof(IDesignerHost)) as IDesignerHost;
				if ( host != null )
				{
					// All changes made in the quick-design dialog form one undoable unit. The
					// transaction is committed in finally, so it is committed even if showing the
					// dialog throws.
					designerTransaction = host.CreateTransaction( "QuickDesign" );
				}

				dialog = new QuickDesignDialog( this.Component as Control, this, this.Component.GetType().Name );
				IUIService uiSvc = GetService( typeof(IUIService) ) as IUIService;
				if ( uiSvc != null )
				{
					// Showing the dialog through IUIService gives it the IDE as its owner. The
					// direct ShowDialog call is used only when that service is missing.
					uiSvc.ShowDialog(dialog );
				}
				else
				{
					dialog.ShowDialog( );
				}
			}
			finally
			{
				if ( designerTransaction != null )
				{
					designerTransaction.Commit( );
				}

				if ( dialog != null )
				{
					dialog.Dispose( );
				}
				dialog = null;
			}
		}
		#endregion // Quick Design

		#region ActionLists

		// *************************************************************
		/// <summary>
		/// A collection of <b>DesignerActionList</b> derived objects to expose
		/// design time functionality on the smart tag..
		/// </summary>
		public override DesignerActionListCollection ActionLists
		{
			get
			{
				if ( this.actionLists == null )
				{
					this.actionLists = new DesignerActionListCollection(new DesignerActionList[] { 
						new WebSpellCheckerActionList(this.Component, new EventHandler(this.OnQuickDesignClick))
					});
				}
				return this.actionLists;
			}
		}

		#region WebSpellCheckerActionList Class

		internal class WebSpellCheckerActionList : DesignerBaseDesignerActionList
		{
			internal WebSpellCheckerActionList( IComponent component, EventHandler onQuickDesign ) : base( component, onQuickDesign )
			{
			}

			/// <summary>
			/// Presets are not offered on this control's smart tag.
			/// </summary>
			protected override bool EnableLoadPresets
			{
				get
				{
					return false;
				}
			}
		}

		#endregion // WebSpellCheckerActionList Class
		#endregion // ActionLists

	}
	#endregion // WebSpellCheckerDesigner Class

	// *****************************************************
	#region WebSpellCheckerDialogDesigner
	internal class WebSpellCheckerDialogDesigner : DesignerBase
	{
		private bool _calledInterally = false;
		private DesignerActionListCollection _ActionLists;
		#region Quick Design

		// *************************************************************
		/// <summary>
		/// Opens the <see cref="QuickDesignDialog"/> against the control.
		/// </summary>
		protected override void OnQuickDesignClick(object o, EventArgs e)
		{
			QuickDesignDialog dialog = null;
			DesignerTransaction	designerTransaction = null;
			try
			{
				IDesignerHost host = this.GetService(typeof(IDesignerHost)) as IDesignerHost;
				if ( host != null )
				{
					designerTransaction = host.CreateTransaction( "QuickDesign" );
				}

				dialog = new QuickDesignDialog( this.Component as Control, this, this.Component.GetType().Name );
				IUIService uiSvc = GetService( typeof(IUIService) ) as IUIService;
				if ( uiSvc != null )
				{
					uiSvc.ShowDialog(dialog );
				}
				else
				{
					dialog.ShowDialog( );
				}
			}
			finally
			{
				if ( designerTransaction != null )
				{
					designerTransaction.Commit( );
				}

				if ( dialog != null )
				{
					dialog.Dispose( );
				}
				dialog = null;
			}
		}

		#endregion // Quick Design

		#region GetParsedCSS
		private string GetParsedCSS( WebSpellCheckerDialog dialog )
		{
			StringBuilder sb = new StringBuilder();
			if ( dialog.ParsedStyles != null )
			{
				string styleDir = dialog.StyleSheetDirectory + "/";

				// An empty StyleSheetDirectory still yields "/", so a length of 1 means no
				// directory was set and no prefix is inserted.
				if ( styleDir.Length == 1 )
					styleDir = "";

				// With app styling on, this resolved style-set folder replaces the plain directory
				// and is used for every url( ) rewrite below.
				if ( dialog.EnableAppStyling == DefaultableBoolean.True )
					styleDir = DesignerProxy.ClientScript.ResolveUrlDesignTime( dialog.StyleSetPathResolved + "/" + dialog.StyleSetName + "/", dialog );

				sb.Append("<style type='text/css'>\n");

				for ( int i = 0; i < dialog.ParsedStyles.Count; i++ )
				{
					ParsedStyle s = dialog.ParsedStyles[i];
					string styleValue = s.Value;

					if ( styleDir.Length > 0 )
					{
						int urlPos = styleValue.IndexOf("url(");
						// The test is "> 6", not ">= 0", so url( must appear after at least seven
						// characters of property text. A value that starts with url( is never
						// rewritten.
						if ( urlPos > 6 )
						{
							// if it's a url, isn't rooted, and doesn't contain a colon
							// we'll insert the styleDir
							int urlEnd = styleValue.IndexOf(")", urlPos );
							// Only a relative url( ) with no colon before the closing parenthesis
							// is prefixed with the style directory. For example, with styleDir
							// "styles/", "background:url(img.gif)" becomes
							// "background:url(styles/img.gif)". Absolute paths starting with '/'
							// and scheme URLs are left as they are.
							if ( urlEnd > urlPos && 
								styleValue.IndexOf(":", urlPos, urlEnd - urlPos ) < 0 &&
								styleValue[urlPos + 4] != '/' )
								styleValue = styleValue.Insert(urlPos + 4, styleDir );
						}
					}

					sb.Append(".")
						.Append( s.Name )
						.Append("{")
						.Append( styleValue )
						.Append("}\n");
				}
				sb.Append("</style>"); 
			}
			return sb.ToString();
		}
		#endregion // GetParsedCSS

		#region Initialize
		/// <summary>
		/// Initializes the designer.
		/// </summary>
		/// <param name="component">The dialog component to hook the designer to</param>
		public override void Initialize(System.ComponentModel.IComponent component)
		{
			base.Initialize(component);
			// Template editing is enabled so the designer exposes the editable "TemplateArea"
			// region.
			this.SetViewFlags(ViewFlags.TemplateEditing, true);
		}
		#endregion // Initialize

		#region Dialog

		internal WebSpellCheckerDialog Dialog
		{
			get
			{
				return (WebSpellCheckerDialog)this.Component;
			}
		}
		#endregion // Dialog

		#region GetEditableRegionContent/SetEditableRegionContent

		public override string GetEditableDesignerRegionContent(EditableDesignerRegion region)
		{
			if (region.Name == "TemplateArea")
			{
				IDesignerHost host = (IDesignerHost)this.Component.Site.GetService(typeof(IDesignerHost));
				if (host != null)
				{
					ITemplate template = null;
					{
						template = Dialog.Template;
					}
					if (template != null)
					{
						WebSpellCheckerDialog dialog = (WebSpellCheckerDialog)Component;
						string templateText = ControlPersister.PersistTemplate(template, host);
						string badStyleText = dialog.GetStyleString(dialog.BadWordStyle);

						string badWordStyleHTML = "<span class='igspell_BadWord' contenteditable='false' style='height:1px; " + badStyleText + "'>BadWordStyle</span>";
						// Only the first occurrence of "documentTextPanel" is handled, both here
						// and in SetEditableDesignerRegionContent, so the insert and the removal
						// act on the same element.
						int documentTextPanelPos = templateText.IndexOf("documentTextPanel");
						if (documentTextPanelPos != -1)
						{
							int endDivPos = templateText.IndexOf(">", documentTextPanelPos);
							if (endDivPos != -1)
							{
								templateText = templateText.Insert(endDivPos + 1, badWordStyleHTML);
								templateText = templateText.Insert(endDivPos, " contenteditable='false'");
							}
						}


						return templateText;
					}
				}
			}
			return string.Empty;
		}

		public override void SetEditableDesignerRegionContent(EditableDesignerRegion region, string content)
		{
			if (region.Name == "TemplateArea")
			{
				// Clearing the region sets Template to null. The next GetDesignTimeHtml then
				// rebuilds a template from the dialog's child controls.
				if (content == null || content.Length == 0)
				{
					Dialog.Template = null;
					return;
				}
				IDesignerHost host = (IDesignerHost)this.Component.Site.GetService(typeof(IDesignerHost));
				if (host != null)
				{
					string templateText = content;
					string badStyleText = Dialog.GetStyleString(Dialog.BadWordStyle);

					int documentTextPanelPos = templateText.IndexOf("documentTextPanel");
					if (documentTextPanelPos != -1)
					{
						int endDivPos = templateText.IndexOf(">", documentTextPanelPos);
						int startDivPos = templateText.IndexOf("</div>", endDivPos);
						// This deletes everything between the first '>' after the marker and the
						// next "</div>", which removes the preview span added on read. Any other
						// content placed directly in that element is discarded as well.
						templateText = templateText.Remove(endDivPos + 1, startDivPos - endDivPos - 1);
						// The attribute that the read put before that '>' is taken off again.
						string readOnly = " contenteditable='false'";
						if (endDivPos >= readOnly.Length && string.CompareOrdinal(templateText, endDivPos - readOnly.Length, readOnly, 0, readOnly.Length) == 0)
							templateText = templateText.Remove(endDivPos - readOnly.Length, readOnly.Length);
					}

					ITemplate parsedTemplate = ControlParser.ParseTemplate(host, templateText);
					if (parsedTemplate != null)
					{
						Dialog.Template = parsedTemplate;
					}
				}
			}
		}
		#endregion  // GetEditableRegionContent/SetEditableRegionContent

		#region GetDesignTimeHtml

		public override string GetDesignTimeHtml()
		{
			// handle the case where called from code - not from runtime
			if (_calledInterally)
				return base.GetDesignTimeHtml();
			else
			{
				// Setup designer regions here.
				return GetDesignTimeHtml(new DesignerRegionCollection());
			}
		}

		public override string GetDesignTimeHtml(DesignerRegionCollection regions)
		{
			_calledInterally = true;
			// The flag is not reset if the base call throws. If that happens, later calls to the
			// parameterless overload keep returning only base HTML.
			string htmlStr = base.GetDesignTimeHtml(regions);
			_calledInterally = false;

			// The dialog's content is the editable "TemplateArea" region: the host fills the
			// element that carries the region's index with GetEditableDesignerRegionContent.
			regions.Add(new EditableDesignerRegion(this, "TemplateArea"));
			htmlStr = "<div " + DesignerRegion.DesignerRegionAttributeName + "='" + (regions.Count - 1) + "'>" + htmlStr + "</div>";

			WebSpellCheckerDialog dialog = (WebSpellCheckerDialog)Component;

			// Force the dialog to load its style sheet to get css 
			// definitions to render dialog contents
			if (Dialog.EnableAppStyling != DefaultableBoolean.True)
			{
				// The original directory is saved because a '/' is appended for
				// CheckForCssStyleSheet. It is put back once the CSS has been built.
				currentStyleSheetFileDir = dialog.StyleSheetDirectory;
				if (dialog.StyleSheetDirectory.Length > 0)
					dialog.StyleSheetDirectory += "/";

				currentStyleSheetFileName = dialog.StyleSheetFileName;
				dialog.CheckForCssStyleSheet();
			}
			else
			{
				string ssDir = dialog.StyleSheetDirectory;
				string ssName = dialog.StyleSheetFileName;

				// Temporarily points the dialog at the style-set folder and its CSS file so the
				// app-styling stylesheet gets parsed. The user's directory and file name are
				// restored right after.
				dialog.StyleSheetDirectory = dialog.StyleSetPathResolved + "/" + dialog.StyleSetName + "/";
				dialog.StyleSheetFileName = StyleInfoCatalog.GetAppStyleInfo(StyleInfoNames.WebSpellChecker).CssFileName;

				dialog.CheckForCssStyleSheet();

				dialog.StyleSheetDirectory = ssDir;
				dialog.StyleSheetFileName = ssName;
			}

			// Append the parsed styles as fallback styles, since the controls
			// rely on actual styles being added on the page.
			StringBuilder sb = new StringBuilder();
			sb.Append( htmlStr + "\n" );
			sb.Append( GetParsedCSS( dialog ) );
			htmlStr = sb.ToString();

			if (Dialog.EnableAppStyling != DefaultableBoolean.True)
				dialog.StyleSheetDirectory = currentStyleSheetFileDir;

			// When there is no template, the dialog's current child controls are serialized into
			// template markup and then cleared. Later renders edit that template instead of the
			// controls.
			if (dialog.Template == null)
			{
				try
				{

					IDesignerHost host = (IDesignerHost)this.Component.Site.GetService(typeof(IDesignerHost));

					StringBuilder inner = new StringBuilder();



					StringWriter writer = new StringWriter(inner);

					for (int controlCounter = 0; controlCounter < dialog.Controls.Count; controlCounter++)
					{
						ControlPersister.PersistControl(writer, dialog.Controls[controlCounter], host);
					}

					string sc = inner.ToString();

					int innerHtmlPos = 0;
					// Each pass removes the first innerhtml attribute, from the name through its
					// closing quote, until none remain. The attribute value is assumed to be
					// double-quoted. Without a quote, lpos becomes -1 and Remove throws, and the
					// empty catch below swallows the error.
					while ((innerHtmlPos = sc.IndexOf("innerhtml")) != -1)
					{
						int lpos = sc.IndexOf('"', innerHtmlPos);

                        lpos = sc.IndexOf('"', lpos + 1);

						sc = sc.Remove(innerHtmlPos, lpos - innerHtmlPos + 1);
					}

					dialog.Template = ControlParser.ParseTemplate(host, sc);
					dialog.Controls.Clear();



				}
				catch
				{
				}
			}

				// These placeholder tokens in the rendered HTML are replaced with embedded
				// resource URLs so the background images load in the designer.
				htmlStr = htmlStr.Replace("WRAPPER_CSS_URL", dialog.Page.ClientScript.GetWebResourceUrl(dialog.GetType(), "Infragistics.WebUI.WebSpellChecker.Images.page_bg.jpg"));
				htmlStr = htmlStr.Replace("BUTTON_CSS_URL", dialog.Page.ClientScript.GetWebResourceUrl(dialog.GetType(), "Infragistics.WebUI.WebSpellChecker.Images.button_bg.jpg"));
				htmlStr = htmlStr.Replace("BUTTON_HOVER_CSS_URL", dialog.Page.ClientScript.GetWebResourceUrl(dialog.GetType(), "Infragistics.WebUI.WebSpellChecker.Images.button_hover.jpg"));
				return htmlStr;			
		}

		/// <summary>
		/// These placeholder values are overwritten before use on every non-app-styling render.
		/// </summary>
		internal string currentStyleSheetFileName = "a";
		internal string currentStyleSheetFileDir = "a";
		#endregion // GetDesignTimeHtml

		#region ActionLists

		public override DesignerActionListCollection ActionLists
		{
			get
			{
				if (this._ActionLists == null)
				{
					// Create the action list
					this._ActionLists = new DesignerActionListCollection(new DesignerActionList[] {
						new WebSpellCheckerDialogActionList(this.Component, new EventHandler(this.OnQuickDesignClick), this)
					});

				}
				return _ActionLists;

			}
		}

		#region WebSpellCheckerDialogActionList Class

		internal class WebSpellCheckerDialogActionList : DesignerBaseDesignerActionList
		{
			private WebSpellCheckerDialogDesigner _dialogDesigner;
			public WebSpellCheckerDialogActionList( IComponent component, EventHandler onQuickDesign, WebSpellCheckerDialogDesigner designer ) : base( component, onQuickDesign )
			{
				this._dialogDesigner = designer;
			}


			public override DesignerActionItemCollection GetSortedActionItems()
			{
				return base.GetSortedActionItems();
			}
		}
		#endregion
		#endregion // ActionLists
	}

    #endregion // WebSpellCheckerDialogDesigner Class

	#region WebSpellCheckerDialogEditor Class

	public class WebSpellCheckerDialogEditor : UITypeEditorListBase
	{
		public WebSpellCheckerDialogEditor()
		{
		}

		/// <summary>
		/// return the list of items that are to be shown in the dropdown list. You can return
		/// just a list of strings if all of the items are simple string values or any
		/// array objects that support a ToString that returns something useful.
		/// </summary>
		protected override object[] GetListItems(ITypeDescriptorContext context, 
			System.IServiceProvider provider, object value, ref object currentEntry)
		{
			ArrayList list = new ArrayList();

			// add the dialogs that we find in the page to the list
			IDesignerHost idh = provider.GetService(typeof(IDesignerHost)) as IDesignerHost;
			foreach ( System.Web.UI.Control c in idh.Container.Components )
			{
				// Only exact WebSpellCheckerDialog instances are listed, so derived types are
				// excluded. Each entry is the control's ID.
				if ( c.GetType() == typeof(WebSpellCheckerDialog) )
					list.Add(c.ID);
			}

			return list.ToArray();
		}

		/// <summary>
		/// Overide this if you want to validate the entered dropdown list item
		/// Note that you can also handle this in a subclass by overriding
		/// the IsValidListItem (for the dropdown) and the ValidateEditItem (for
		/// edit box entries).
		/// </summary>
		/// <param name="value">Current property value</param>
		/// <param name="selectedEntry">Item selected from list (or edit box)</param>
		/// <param name="context">Optional context information - may be null</param>
		/// <returns>Validated entry to insert into the list.</returns>
		protected override object ValidateEditItem(ITypeDescriptorContext context, 
			IServiceProvider provider, object value,
			object selectedEntry)
		{
			// overrride the default behavior and return the item selected - in other words, we 
			// will let the value be edited
			return selectedEntry;
		}

	}
	#endregion // WebSpellCheckerDialogEditor Class
}
