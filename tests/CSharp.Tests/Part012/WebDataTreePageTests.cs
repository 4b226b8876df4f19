using System;
using System.IO;
using System.Text.RegularExpressions;
using Xunit;

namespace CSharp.Tests.Part012
{
	/// <summary>
	/// A tree bound to the XML of a data source on a page, across a postback.
	/// </summary>
	public class WebDataTreePageTests : IDisposable
	{
		private const string Page = "<%@ Register TagPrefix=\"nc\" Namespace=\"Infragistics.Web.UI.NavigationControls\" Assembly=\"Web.UI\" %>" +
			"<html><head runat=\"server\"><title>t</title></head><body><form id=\"f\" runat=\"server\"><asp:ScriptManager ID=\"sm\" runat=\"server\"/>" +
			"<asp:XmlDataSource ID=\"xml\" runat=\"server\" EnableCaching=\"false\"><Data><nodes><node text=\"A\"><node text=\"A1\"/></node><node text=\"B\"/></nodes></Data></asp:XmlDataSource>" +
			"<nc:WebDataTree ID=\"t\" runat=\"server\" DataSourceID=\"xml\" MaxDataBindDepth=\"1\"><DataBindings><nc:DataTreeNodeBinding Depth=\"1\" TextField=\"text\"/></DataBindings></nc:WebDataTree>" +
			"</form></body></html>";

		private readonly string dir = Path.Combine(Path.GetTempPath(), "part012-tree-" + Guid.NewGuid().ToString("N"));

		public void Dispose()
		{
			Directory.Delete(dir, true);
		}

		[Fact]
		public void TreeBindsTheLevelsOfItsXmlDataSourceUpToMaxDataBindDepthAndKeepsTheNodesAfterAPostback()
		{
			PageHost host = PageHost.Start(dir, "tree.aspx", Page);
			string first = host.Get("tree.aspx");
			// The document element, named by its own text, is the root node.
			Assert.Contains("<img src=\"themes/Pink/images/igdt_folder.gif\" alt=\"Closed\" /><span class=\"ig_PinkItem igdt_PinkNode\">nodes</span>", first);

			// Expanded on the postback: the first level, text from the binding of depth 1, and A
			// without the level below it.
			string next = Regex.Replace(host.PostBack("tree.aspx", first, "__EVENTTARGET=t&__EVENTARGUMENT=0"), "\\s*([<>])\\s*", "$1");
			Assert.Contains("<span class=\"ig_PinkItem igdt_PinkNode\">nodes</span><ul style=\"list-style-type:none;\">" +
				"<li><img src=\"themes/Pink/images/igdt_Blank.gif\" alt=\"\" /><span class=\"ig_PinkItem igdt_PinkNode\">A</span></li>" +
				"<li><img src=\"themes/Pink/images/igdt_Blank.gif\" alt=\"\" /><span class=\"ig_PinkItem igdt_PinkNode\">B</span></li></ul>", next);
		}
	}
}
