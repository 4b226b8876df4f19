#region using directives

using System;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.Web.UI.Framework;

#endregion

namespace Infragistics.Web.UI.LayoutControls
{
	#region WebDialogWindow

	/// <summary>
	/// A window on the page: a header bar with its template and its minimize, maximize and close
	/// buttons, above a content pane that shows its template or the page at ContentUrl.
	/// </summary>
	[Designer("Infragistics.Web.UI.Design.DialogWindowDesigner, Web.UI.Design")]
	[LicenseProvider(typeof(UltraLicenseProvider))]
	[UltraLicense("WebDialogWindow")]
	public class WebDialogWindow : ControlMain
	{
		private LayoutHeader _header;
		private ContentPane _contentPane;
		private Resizer _resizer;

		public WebDialogWindow()
		{
			_header = new LayoutHeader();
			_header.ID = "header";
			_contentPane = new ContentPane();
			_contentPane.ID = "content";
			Controls.Add(_header);
			Controls.Add(_contentPane);
			_resizer = new Resizer(ViewState);
		}

		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[NotifyParentProperty(true)]
		public LayoutHeader Header
		{
			get { return _header; }
		}

		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[NotifyParentProperty(true)]
		public ContentPane ContentPane
		{
			get { return _contentPane; }
		}

		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[NotifyParentProperty(true)]
		public Resizer Resizer
		{
			get { return _resizer; }
		}

		/// <summary>
		/// A closed window is not shown; a minimized one shows its header only; a maximized one
		/// fills the page.
		/// </summary>
		[DefaultValue(DialogWindowState.Normal)]
		public DialogWindowState WindowState
		{
			get { object o = ViewState["WindowState"]; return o == null ? DialogWindowState.Normal : (DialogWindowState)o; }
			set { ViewState["WindowState"] = value; }
		}

		/// <summary>
		/// Shows the window in the designer as a bar only, to free the design surface.
		/// </summary>
		[DefaultValue(false)]
		public bool DesignTimeMinimize
		{
			get { object o = ViewState["DesignTimeMinimize"]; return o != null && (bool)o; }
			set { ViewState["DesignTimeMinimize"] = value; }
		}

		[DefaultValue(true)]
		public bool Moveable
		{
			get { object o = ViewState["Moveable"]; return o == null || (bool)o; }
			set { ViewState["Moveable"] = value; }
		}

		/// <summary>
		/// A modal window covers the rest of the page while it is open.
		/// </summary>
		[DefaultValue(false)]
		public bool Modal
		{
			get { object o = ViewState["Modal"]; return o != null && (bool)o; }
			set { ViewState["Modal"] = value; }
		}

		[DefaultValue(DialogWindowPosition.Centered)]
		public DialogWindowPosition InitialLocation
		{
			get { object o = ViewState["InitialLocation"]; return o == null ? DialogWindowPosition.Centered : (DialogWindowPosition)o; }
			set { ViewState["InitialLocation"] = value; }
		}

		public override void EnsureTemplates()
		{
			_header.EnsureTemplate();
			_contentPane.EnsureTemplate();
		}

		public override void ClearTemplates()
		{
			_header.ClearTemplate();
			_contentPane.ClearTemplate();
		}

		protected override void Render(HtmlTextWriter writer)
		{
			if (Modal && WindowState != DialogWindowState.Closed && !InDesigner)
			{
				AddPageCoverStyle(writer);
				writer.AddStyleAttribute(HtmlTextWriterStyle.BackgroundColor, "#808080");
				writer.AddStyleAttribute("opacity", "0.5");
				writer.RenderBeginTag(HtmlTextWriterTag.Div);
				writer.RenderEndTag();
			}
			base.Render(writer);
		}

		/// <summary>
		/// Makes the element that the writer opens next cover the page.
		/// </summary>
		private static void AddPageCoverStyle(HtmlTextWriter writer)
		{
			writer.AddStyleAttribute("position", "fixed");
			writer.AddStyleAttribute("left", "0");
			writer.AddStyleAttribute("top", "0");
			writer.AddStyleAttribute(HtmlTextWriterStyle.Width, "100%");
			writer.AddStyleAttribute(HtmlTextWriterStyle.Height, "100%");
		}

		protected override void AddAttributesToRender(HtmlTextWriter writer)
		{
			base.AddAttributesToRender(writer);
			if (InDesigner)
				return;

			if (WindowState == DialogWindowState.Closed)
				writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "none");
			if (WindowState == DialogWindowState.Maximized)
				AddPageCoverStyle(writer);
			else if (InitialLocation == DialogWindowPosition.Centered)
			{
				writer.AddStyleAttribute("position", "fixed");
				writer.AddStyleAttribute("left", "50%");
				writer.AddStyleAttribute("top", "50%");
				writer.AddStyleAttribute("transform", "translate(-50%,-50%)");
			}
		}

		/// <summary>
		/// In the designer, a window minimized there or closed shows one bar, its only region;
		/// otherwise the visible minimize and close buttons are its first regions and the content
		/// (unless it shows a URL) the next.
		/// </summary>
		protected override void RenderContents(HtmlTextWriter writer)
		{
			if (InDesigner && (DesignTimeMinimize || WindowState == DialogWindowState.Closed))
			{
				AddDesignerRegion(writer, 0);
				writer.RenderBeginTag(HtmlTextWriterTag.Div);
				writer.Write(ID);
				writer.RenderEndTag();
				return;
			}

			int region = 0;
			writer.RenderBeginTag(HtmlTextWriterTag.Div);
			_header.RenderControl(writer);
			RenderHeaderButton(writer, _header.MinimizeBox, "_", ref region);
			RenderHeaderButton(writer, _header.MaximizeBox, "[]", ref region);
			RenderHeaderButton(writer, _header.CloseBox, "x", ref region);
			writer.RenderEndTag();

			if (WindowState == DialogWindowState.Minimized && !InDesigner)
				writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "none");
			if (InDesigner && string.IsNullOrEmpty(_contentPane.ContentUrl))
				AddDesignerRegion(writer, region);
			writer.RenderBeginTag(HtmlTextWriterTag.Div);
			_contentPane.RenderControl(writer);
			writer.RenderEndTag();
		}

		/// <summary>
		/// The maximize button is no designer region.
		/// </summary>
		private void RenderHeaderButton(HtmlTextWriter writer, HeaderButton button, string text, ref int region)
		{
			if (!button.Visible)
				return;
			if (InDesigner && button != _header.MaximizeBox)
				AddDesignerRegion(writer, region++);
			writer.RenderBeginTag(HtmlTextWriterTag.Span);
			writer.Write(text);
			writer.RenderEndTag();
		}
	}

	#endregion // WebDialogWindow

	#region LayoutHeader

	/// <summary>
	/// The header of a WebDialogWindow: its template, and which of its buttons show.
	/// </summary>
	[ParseChildren(true)]
	[PersistChildren(false)]
	[ToolboxItem(false)]
	public class LayoutHeader : ControlObject, INamingContainer
	{
		private HeaderButton _closeBox;
		private HeaderButton _minimizeBox;
		private HeaderButton _maximizeBox;

		public LayoutHeader()
		{
			_closeBox = new HeaderButton(ViewState, "CloseBox");
			_minimizeBox = new HeaderButton(ViewState, "MinimizeBox");
			_maximizeBox = new HeaderButton(ViewState, "MaximizeBox");
		}

		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[NotifyParentProperty(true)]
		public HeaderButton CloseBox
		{
			get { return _closeBox; }
		}

		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[NotifyParentProperty(true)]
		public HeaderButton MinimizeBox
		{
			get { return _minimizeBox; }
		}

		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[NotifyParentProperty(true)]
		public HeaderButton MaximizeBox
		{
			get { return _maximizeBox; }
		}

		protected override HtmlTextWriterTag TagKey
		{
			get { return HtmlTextWriterTag.Div; }
		}
	}

	#endregion // LayoutHeader

	#region HeaderButton

	/// <summary>
	/// A button of a dialog window's header; whether it shows is kept in the header's state.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class HeaderButton
	{
		private readonly StateBag _state;
		private readonly string _key;

		internal HeaderButton(StateBag state, string key)
		{
			_state = state;
			_key = key;
		}

		[DefaultValue(true)]
		[NotifyParentProperty(true)]
		public bool Visible
		{
			get { object o = _state[_key]; return o == null || (bool)o; }
			set { _state[_key] = value; }
		}

		public override string ToString()
		{
			return string.Empty;
		}
	}

	#endregion // HeaderButton

	#region Resizer

	/// <summary>
	/// Whether a dialog window can be resized; kept in the window's state.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class Resizer
	{
		private readonly StateBag _state;

		internal Resizer(StateBag state)
		{
			_state = state;
		}

		[DefaultValue(false)]
		[NotifyParentProperty(true)]
		public bool Enabled
		{
			get { object o = _state["ResizerEnabled"]; return o != null && (bool)o; }
			set { _state["ResizerEnabled"] = value; }
		}

		public override string ToString()
		{
			return string.Empty;
		}
	}

	#endregion // Resizer

	#region ContentPane

	/// <summary>
	/// The content of a WebDialogWindow: its template, or the page at ContentUrl in a frame.
	/// </summary>
	[ParseChildren(true)]
	public class ContentPane : LayoutPane, INamingContainer
	{
		public ContentPane()
		{
		}

		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[UrlProperty]
		public string ContentUrl
		{
			get { return this.GetValue<string>((int)ContentPaneProperty.ContentUrl, string.Empty); }
			set { this.SetValue((int)ContentPaneProperty.ContentUrl, value); }
		}

		protected override int PropCount
		{
			get { return (int)ContentPaneProperty.Count; }
		}

		protected override void RenderContents(HtmlTextWriter writer)
		{
			if (ContentUrl.Length == 0)
			{
				base.RenderContents(writer);
				return;
			}
			writer.AddAttribute(HtmlTextWriterAttribute.Src, ResolveClientUrl(ContentUrl));
			writer.AddStyleAttribute(HtmlTextWriterStyle.Width, "100%");
			writer.AddStyleAttribute(HtmlTextWriterStyle.Height, "100%");
			writer.AddStyleAttribute("border", "0");
			writer.RenderBeginTag(HtmlTextWriterTag.Iframe);
			writer.RenderEndTag();
		}

		/// <summary>
		/// The pane's own properties, numbered after those of LayoutPane.
		/// </summary>
		protected enum ContentPaneProperty
		{
			ContentUrl = LayoutPaneProperty.Count,
			Count
		}
	}

	#endregion // ContentPane

	#region DialogWindowState

	public enum DialogWindowState
	{
		Normal = 0,
		Minimized,
		Maximized,
		Closed
	}

	#endregion // DialogWindowState

	#region DialogWindowPosition

	/// <summary>
	/// Where a dialog window first shows: in the middle of the page, or where its own style puts
	/// it.
	/// </summary>
	public enum DialogWindowPosition
	{
		Centered = 0,
		Manual
	}

	#endregion // DialogWindowPosition
}
