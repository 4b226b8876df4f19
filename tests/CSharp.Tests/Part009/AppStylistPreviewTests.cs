/*
 * Serves preview pages of an application whose configuration selects style set "Pink" under
 * ~/themes. Each page puts one provider's sample controls on its form. A class fixture starts the
 * host once, and all tests share it. Pages are fetched with Get and driven with PostBack, which
 * sends back the previous response with the event target and argument. Other tests check the
 * grid's canvas-option events and the resources each provider names.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Web.UI;
using System.Windows.Forms;
using Infragistics.Web.AppStylist;
using Infragistics.Web.UI;
using Xunit;

namespace CSharp.Tests.Part009
{
	/// <summary>
	/// The previews' forms on pages of an application whose configuration sets the style set
	/// "Pink" under ~/themes; each page puts a provider's controls on its form, as the app
	/// stylist's main window does.
	/// </summary>
	public class AppStylistPreviewTests : IClassFixture<AppStylistPreviewTests.App>
	{
		/// <summary>
		/// Format template: {0} is the provider type and {1} is code run before
		/// AddControlsToFormForRender. Braces are doubled so string.Format keeps them literal.
		/// </summary>
		private const string Page = "<script runat=\"server\">void Page_Init(object s, EventArgs e) {{ Infragistics.Web.UI.ISupportAppStylist p = new {0}(); {1} p.AddControlsToFormForRender(f); }}</script>" +
			"<html><head runat=\"server\"><title>t</title></head><body><form id=\"f\" runat=\"server\"></form></body></html>";

		/// <summary>
		/// Lets the page compile against System.Windows.Forms, which options.aspx needs to cast the
		/// canvas options' controls to CheckBox.
		/// </summary>
		private const string Uncheck = "<%@ Assembly Name=\"System.Windows.Forms, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089\" %>";

		/// <summary>
		/// Created once for the test class. PageHost.Start takes the directory followed by page
		/// names each paired with that page's markup.
		/// </summary>
		public sealed class App : IDisposable
		{
			public readonly string Dir = Path.Combine(Path.GetTempPath(), "part009-" + Guid.NewGuid().ToString("N"));
			public readonly PageHost Host;

			public App()
			{
				Host = PageHost.Start(Dir,
					"grid.aspx", string.Format(Page, "Infragistics.Web.AppStylist.WebDataGrid", ""),
					"options.aspx", Uncheck + string.Format(Page, "Infragistics.Web.AppStylist.WebDataGrid",
						"foreach (System.Windows.Forms.CheckBox box in p.CanvasOptions.Controls) box.Checked = false;"),
					"tree.aspx", string.Format(Page, "Infragistics.Web.AppStylist.Preview.WebDataTree", ""),
					"slider.aspx", string.Format(Page, "Infragistics.Web.AppStylist.Preview.WebSlider", ""));
			}

			public void Dispose()
			{
				Directory.Delete(Dir, true);
			}
		}

		private readonly PageHost host;

		public AppStylistPreviewTests(App app)
		{
			host = app.Host;
		}

		/// <summary>
		/// The row numbers and first values of the rows shown, e.g. "1:0 2:1".
		/// </summary>
		private static string Rows(string html)
		{
			// Pairs each row-selector number with the first cell's text. "3:2" means row 3 shows
			// value 2.
			return string.Join(" ", Regex.Matches(html, "<th class=\"igg_PinkRowSelector\">(\\d+)</th><td>([^<]*)</td>").Cast<Match>().Select(m => m.Groups[1].Value + ":" + m.Groups[2].Value));
		}

		private static int Count(string html, string text)
		{
			// Regex.Escape makes the text match literally; the result counts non-overlapping
			// occurrences.
			return Regex.Matches(html, Regex.Escape(text)).Count;
		}

		[Fact]
		public void EachPreviewFormRendersItsSampleControls()
		{
			string grid = host.Get("grid.aspx");
			Assert.Contains("<link href=\"/app/themes/Pink/ig_dataGrid.css\" rel=\"stylesheet\" type=\"text/css\" />", grid);
			Assert.Contains("<div id=\"WebDataGrid1\" class=\"ig_PinkControl igg_PinkControl\" style=\"width:500px;height:400px;overflow:auto;\">", grid);
			Assert.Contains("<th class=\"ig_PinkHeader igg_PinkHeaderCaption\"><a href=\"javascript:__doPostBack(&#39;WebDataGrid1&#39;,&#39;Sort:3&#39;)\">Column 4</a></th>", grid);
			Assert.Equal("1:0 2:1 3:2 4:3 5:4 6:5 7:6 8:7 9:8 10:9", Rows(grid));
			Assert.Contains("<tr class=\"ig_PinkAlt igg_PinkAltRow\">", grid);
			Assert.Contains("<span class=\"ig_PinkSelected igg_PinkCurrentPage\">1</span>", grid);
			// Ten pages give nine page links, because the current page renders as a span.
			Assert.Equal(9, Count(grid, "&#39;Page:"));
			Assert.Contains("$create(ExtenderBase, {\"clientEvents\":{\"Initialize\":\"WebDataGrid1_Init\"},\"id\":\"WebDataGrid1\"}", grid);

			// With both options unchecked the grid shows all its rows, without pager or sorting.
			string all = host.Get("options.aspx");
			// With the pager off, all 100 rows appear, numbered 1 to 100 with values 0 to 99.
			Assert.Equal(string.Join(" ", Enumerable.Range(0, 100).Select(i => (i + 1) + ":" + i)), Rows(all));
			Assert.Equal(0, Count(all, "Page:") + Count(all, "Sort:"));

			string tree = host.Get("tree.aspx");
			Assert.Contains("<div id=\"WebDataTree1\" class=\"ig_PinkControl igdt_PinkControl\" style=\"width:300px;height:400px;overflow:auto;\">", tree);
			// Two root nodes, six child nodes and six leaves render as node spans.
			Assert.Equal(new[] { 2, 6, 6 }, new[] { "Root Node ", "Child Node ", "Leaf Node" }.Select(text => Count(tree, "<span class=\"ig_PinkItem igdt_PinkNode\">" + text)));
			Assert.Equal(9, Count(tree, "<ul"));
			Assert.Contains("<li><a href=\"javascript:__doPostBack(&#39;WebDataTree1&#39;,&#39;1.2&#39;)\"><img src=\"themes/Pink/images/igdt_Minus.gif\" alt=\"Minus\" /></a><img src=\"themes/Pink/images/igdt_folder_open.gif\" alt=\"Open\" /><span class=\"ig_PinkItem igdt_PinkNode\">Child Node 2</span>", tree);
			Assert.Contains("\"Initialize\":\"WebDataTree1_Init\"", tree);

			string slider = host.Get("slider.aspx");
			Assert.Contains("<div id=\"WebSlider1\" class=\"ig_PinkControl igsli_PinkControl\" style=\"width:300px;height:150px;\">", slider);
			Assert.Contains("<div id=\"WebSlider2\" class=\"ig_PinkControl igsli_PinkControl\" style=\"width:150px;height:425px;\">", slider);
			// Each image appears three times per orientation: once for each slider with that
			// orientation and its buttons.
			Assert.Equal(new[] { 3, 3 }, new[] { "H.gif\"", "V.gif\"" }.Select(text => Count(slider, text)));
			Assert.Contains("<img class=\"igsli_PinkThumb\" src=\"themes/Pink/images/igsli_ThumbV.gif\" alt=\"Thumb\" style=\"display:block;\" />", slider);
			Assert.Contains("<img class=\"ig_PinkButton igsli_PinkButton\" src=\"themes/Pink/images/igsli_MinusH.gif\" alt=\"Minus\" />", slider);
		}

		[Fact]
		public void GridPagesAndSortsItsHundredRowsAcrossPostbacks()
		{
			string first = host.Get("grid.aspx");
			// The first Sort:0 sorts column 1 ascending as text, so the values run 0, 1, 10, 11
			// rather than numerically.
			string ascending = host.PostBack("grid.aspx", first, "__EVENTTARGET=WebDataGrid1&__EVENTARGUMENT=Sort:0");
			Assert.Equal("1:0 2:1 3:10 4:11 5:12 6:13 7:14 8:15 9:16 10:17", Rows(ascending));
			Assert.Contains("Column 1</a><img src=\"themes/Pink/images/igg_sortAsc.gif\" alt=\"Asc\" />", ascending);

			// The same argument again toggles to descending: 99, 98, down to 90.
			string descending = host.PostBack("grid.aspx", ascending, "__EVENTTARGET=WebDataGrid1&__EVENTARGUMENT=Sort:0");
			Assert.Equal("1:99 2:98 3:97 4:96 5:95 6:94 7:93 8:92 9:91 10:90", Rows(descending));
			Assert.Contains("igg_sortDesc.gif", descending);

			// Page:9 is zero-based and shows the tenth page. In descending text order that page
			// ends 17, …, 10, 1, 0, while row numbers stay positional (91 to 100).
			string last = host.PostBack("grid.aspx", descending, "__EVENTTARGET=WebDataGrid1&__EVENTARGUMENT=Page:9");
			Assert.Equal("91:17 92:16 93:15 94:14 95:13 96:12 97:11 98:10 99:1 100:0", Rows(last));
			Assert.Contains("<span class=\"ig_PinkSelected igg_PinkCurrentPage\">10</span>", last);
		}

		[Fact]
		public void TreeNodeCollapsesAndExpandsAcrossPostbacks()
		{
			string first = host.Get("tree.aspx");
			// "0.1" toggles one node. Collapsing it hides one leaf (6 becomes 5) and switches its
			// images to Plus and the closed folder.
			string collapsed = host.PostBack("tree.aspx", first, "__EVENTTARGET=WebDataTree1&__EVENTARGUMENT=0.1");
			Assert.Equal(new[] { 6, 5 }, new[] { "Child Node ", "Leaf Node" }.Select(text => Count(collapsed, text)));
			Assert.Contains("&#39;0.1&#39;)\"><img src=\"themes/Pink/images/igdt_Plus.gif\" alt=\"Plus\" /></a><img src=\"themes/Pink/images/igdt_folder.gif\" alt=\"Closed\" />", collapsed);

			// Collapsing root "1" hides its children and their leaves. The earlier collapse of 0.1
			// persists, so 3 child and 2 leaf texts remain.
			string root = host.PostBack("tree.aspx", collapsed, "__EVENTTARGET=WebDataTree1&__EVENTARGUMENT=1");
			Assert.Equal(new[] { 3, 2 }, new[] { "Child Node ", "Leaf Node" }.Select(text => Count(root, text)));

			// Expanding 0.1 again restores its leaf: 3 and 3.
			string expanded = host.PostBack("tree.aspx", root, "__EVENTTARGET=WebDataTree1&__EVENTARGUMENT=0.1");
			Assert.Equal(new[] { 3, 3 }, new[] { "Child Node ", "Leaf Node" }.Select(text => Count(expanded, text)));
		}

		[Fact]
		public void GridOptionsCheckboxesRaiseValueChanged()
		{
			WebDataGridCanvasOptions options = (WebDataGridCanvasOptions)((ISupportAppStylist)new WebDataGrid()).CanvasOptions;
			List<object> senders = new List<object>();
			options.ValueChanged += delegate(object sender, EventArgs e) { senders.Add(sender); };

			// There are two check boxes. Each change raises ValueChanged once, with the options
			// object as sender.
			foreach (CheckBox box in options.Controls)
				box.Checked = false;

			Assert.Equal(new object[] { options, options }, senders);
			Assert.False(options.PagerVisible || options.SortingEnabled);
		}

		/// <summary>
		/// Each provider's CSS file, start-up script and default images ship under the names it
		/// gives.
		/// </summary>
		[Fact]
		public void ProvidersNameTheirStyleInfoAndTheResourcesTheyShip()
		{
			ISupportAppStylist[] providers = { new WebDataGrid(), new Infragistics.Web.AppStylist.Preview.WebDataTree(), new Infragistics.Web.AppStylist.Preview.WebSlider() };
			// The number is the length of RoleInfo.
			Assert.Equal(new[] { "WebDataGrid ig_dataGrid.css 7", "WebDataTree ig_dataTree.css 2", "WebSlider ig_slider.css 4" },
				providers.Select(p => p.CategoryName + " " + p.StyleInfo.CssFileName + " " + p.StyleInfo.RoleInfo().Length));
			Assert.Equal(new[] { "igg_", "igdt_", "igsli_" }, providers.Select(p => p.StyleInfo.CssPrefix));

			string[] resources = typeof(BaseControl).Assembly.GetManifestResourceNames();
			foreach (ISupportAppStylist p in providers)
			{
				Assert.Equal(p.CategoryName, p.StyleInfo.StyleInfoName);
				// A resource name is the provider's embedded directory prefix followed by the file
				// name.
				Assert.Contains(p.EmbeddedCssFileDir + p.StyleInfo.CssFileName, resources);
				Assert.Contains(p.ShortcutScriptFilePath, resources);
				// Each Triplet's Second holds the image's file name.
				foreach (Triplet image in p.DefaultImageInfo)
					Assert.Contains(p.DefaultImageEmbeddedDir + image.Second, resources);
			}

			// Each of the tree's plus and minus images is filed under its own role.
			Assert.All(providers[1].DefaultImageInfo.Where(t => Regex.IsMatch((string)t.Second, "(Plus|Minus)\\.gif$")),
				t => Assert.EndsWith(t.First + ".gif", (string)t.Second));
		}
	}
}
