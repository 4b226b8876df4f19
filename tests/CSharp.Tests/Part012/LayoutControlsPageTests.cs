/*
 * Serves a page with a two-pane splitter and a modal dialog window, fetches it, then posts it back
 * with a text value. Both requests must render the same structure. Page_Load changes the controls
 * on the first request only, so on the postback the third pane, the collapsed second pane and the
 * minimized window must come from the controls' saved state.
 */
using System;
using System.IO;
using System.Text.RegularExpressions;
using Xunit;

namespace CSharp.Tests.Part012
{
	/// <summary>
	/// A splitter with two panes and a dialog window on a page, across a postback.
	/// </summary>
	public class LayoutControlsPageTests : IDisposable
	{
		/// <summary>
		/// The markup declares two panes and a dialog window whose close box is hidden; the code
		/// adds a third pane, collapses the second and minimizes the window.
		/// </summary>
		private const string Page = "<%@ Register TagPrefix=\"lc\" Namespace=\"Infragistics.Web.UI.LayoutControls\" Assembly=\"Web.UI\" %>" +
			"<script runat=\"server\">void Page_Load(object s, EventArgs e) { if (IsPostBack) return;" +
			" sp.Panes.Add(); sp.Panes[1].Collapsed = true; dw.WindowState = DialogWindowState.Minimized; }</script>" +
			"<html><body><form id=\"f\" runat=\"server\">" +
			"<lc:WebSplitter ID=\"sp\" runat=\"server\" Orientation=\"Horizontal\"><Panes>" +
			"<lc:SplitterPane CollapsedDirection=\"NextPane\"><Template><asp:TextBox ID=\"name\" runat=\"server\"/></Template></lc:SplitterPane>" +
			"<lc:SplitterPane><Template>right</Template></lc:SplitterPane>" +
			"</Panes></lc:WebSplitter>" +
			"<lc:WebDialogWindow ID=\"dw\" runat=\"server\" Modal=\"true\"><Header><CloseBox Visible=\"false\"/><Template>Title</Template></Header>" +
			"<ContentPane><Template>Body</Template></ContentPane></lc:WebDialogWindow>" +
			"</form></body></html>";

		/// <summary>
		/// Each test instance uses its own temporary folder, and Dispose deletes it with everything
		/// in it.
		/// </summary>
		private readonly string dir = Path.Combine(Path.GetTempPath(), "part012-layout-" + Guid.NewGuid().ToString("N"));

		public void Dispose()
		{
			Directory.Delete(dir, true);
		}

		[Fact]
		public void SplitterAndDialogWindowRenderAndKeepTheirStateAcrossAPostback()
		{
			PageHost host = PageHost.Start(dir, "layout.aspx", Page);
			string first = host.Get("layout.aspx");
			// "sp%24name" is the URL-encoded form of sp$name, the posted name of the text box
			// inside the first pane.
			string next = host.PostBack("layout.aspx", first, "sp%24name=Ann");

			foreach (string html in new[] { first, next })
			{
				// Whitespace around angle brackets is removed so that line breaks and indentation
				// do not matter to the assertions.
				string page = Regex.Replace(html, "\\s*([<>])\\s*", "$1");
				// The first pane, the bar with its collapse button, the collapsed second pane, a
				// bar, and the pane added in code.
				Assert.Contains("<div id=\"sp\"><div><div id=\"sp_0\" style=\"overflow:Auto;\"><input type=\"text\" ", page);
				// Only the bar after the first pane, whose CollapsedDirection is NextPane, holds
				// the "-" button; the collapsed pane is still rendered inside a display:none
				// wrapper.
				Assert.Contains("</div></div><div style=\"height:4px;\"><span>-</span></div><div style=\"display:none;\"><div id=\"sp_1\" style=\"overflow:Auto;\">right</div></div>" +
					"<div style=\"height:4px;\"></div><div><div id=\"sp_2\" style=\"overflow:Auto;\"></div></div></div>", page);
				// The modal cover, then the minimized window: its header without the close button.
				Assert.Contains("opacity:0.5;\"></div><div id=\"dw\" style=\"position:fixed;left:50%;top:50%;transform:translate(-50%,-50%);\">" +
					"<div><div id=\"dw_header\">Title</div><span>_</span><span>[]</span></div><div style=\"display:none;\"><div id=\"dw_content\" style=\"overflow:Auto;\">Body</div></div></div>", page);
			}
			// The posted value is written back into the text box on the postback.
			Assert.Contains("<input type=\"text\" value=\"Ann\" name=\"sp$name\" id=\"sp_name\" />", next);
		}
	}
}
