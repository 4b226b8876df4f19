#region using directives

using System;
using System.Collections.Generic;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using Infragistics.WebUI.Shared;

#endregion

namespace Infragistics.Web.UI.Framework.AppStyling
{
	#region IProvideAppStyling

	/// <summary>
	/// What a control tells app styling: its roles, class prefix, style sheet, and the style set
	/// and image folder it asks for.
	/// </summary>
	public interface IProvideAppStyling
	{
		AppStyleInfo AppStyleInfo { get; }
		string StylePrefix { get; }
		string StyleSetName { get; }
		string StyleSetPath { get; }
		string StyleSheetFileName { get; }
		string ImageDirectory { get; }
		ParsedStyleCollection ParsedStyles { get; set; }
	}

	#endregion // IProvideAppStyling

	#region StyleInfoNames

	/// <summary>
	/// The slots of the style info catalog.
	/// </summary>
	public enum StyleInfoNames
	{
		Shared = 0,
		WebSpellChecker = 1,
		WebDataGrid = 2,
		WebDataTree = 3,
		WebSlider = 4
	}

	#endregion // StyleInfoNames

	#region CssBuilder

	/// <summary>
	/// The style sheet links of one request (or of the designer) and the app styling manager
	/// that serves them: at run time the request's shared manager. Links are added to the page
	/// header once.
	/// </summary>
	internal class CssBuilder
	{
		private static readonly object ContextKey = typeof(CssBuilder);
		private static CssBuilder designCssBuilder;

		private AppStylingManager asm;
		private List<string> links = new List<string>();
		private List<string> written = new List<string>();

		private CssBuilder(AppStylingManager asm)
		{
			this.asm = asm;
		}

		public AppStylingManager Asm
		{
			get { return asm; }
		}

		/// <summary>
		/// One builder per request; in the designer, or with no request, one for the designer.
		/// </summary>
		public static CssBuilder GetCssBuilder(Control control, bool designMode)
		{
			HttpContext context = HttpContext.Current;
			if (designMode || context == null)
			{
				if (designCssBuilder == null)
					designCssBuilder = new CssBuilder(new AppStylingManagerDesign(control as WebControl));
				return designCssBuilder;
			}

			CssBuilder builder = context.Items[ContextKey] as CssBuilder;
			if (builder == null)
				context.Items[ContextKey] = builder = new CssBuilder(WebAgent.GetRuntimeAppStylingManager());
			return builder;
		}

		public static CssBuilder GetRuntimeCssBuilder()
		{
			HttpContext context = HttpContext.Current;
			return context == null ? null : context.Items[ContextKey] as CssBuilder;
		}

		/// <summary>
		/// Adds a style sheet link once; a main sheet goes before the shared ones.
		/// </summary>
		public void AddCssLink(string path, bool main)
		{
			if (links.Contains(path))
				return;

			if (main)
				links.Insert(0, path);
			else
				links.Add(path);
		}

		public void OnInit(Control control)
		{
		}

		public void OnPreRender(Control control)
		{
			Page page = control == null ? null : control.Page;
			if (page == null || page.Header == null)
				return;

			foreach (string path in links)
			{
				if (written.Contains(path))
					continue;

				HtmlLink link = new HtmlLink();
				link.Href = path;
				link.Attributes["rel"] = "stylesheet";
				link.Attributes["type"] = "text/css";
				page.Header.Controls.Add(link);
				written.Add(path);
			}
		}

		public void OnRender(Control control, System.Web.UI.HtmlTextWriter writer)
		{
		}
	}

	#endregion // CssBuilder
}
