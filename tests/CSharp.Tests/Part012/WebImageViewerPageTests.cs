/*
 * Runs image viewers on pages of one shared test application and checks the HTML they produce. App
 * is a class fixture: it starts one PageHost over six pages before the tests and deletes its
 * folder after them, and each test instance takes Host from it. The pages cover edits to the item
 * collection, style sets, binding next to a grid, item templates, a page with no ScriptManager,
 * and a client callback. Images reduces a page to "src|alt" pairs so that the order and content of
 * items can be compared.
 */
using System;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

namespace CSharp.Tests.Part012
{
	/// <summary>
	/// Image viewers on pages of an application whose configuration sets the style set "Pink"
	/// under ~/themes.
	/// </summary>
	public class WebImageViewerPageTests : IClassFixture<WebImageViewerPageTests.App>
	{
		/// <summary>
		/// {0} receives the controls placed inside the server form.
		/// </summary>
		private const string Form = "<html><head runat=\"server\"><title>t</title></head><body><form id=\"f\" runat=\"server\">{0}</form></body></html>";
		private const string Manager = "<asp:ScriptManager ID=\"sm\" runat=\"server\"/>";

		/// <summary>
		/// Worked: adding a, b, c gives a,b,c; inserting d at 1 gives a,d,b,c; moving a to 3 gives
		/// d,b,c,a; removing index 1 drops b, leaving d,c,a. This runs on the first request only,
		/// so the postback must restore the order from state.
		/// </summary>
		private const string ItemsPage = "<script runat=\"server\">void Page_Load(object s, EventArgs e) { if (IsPostBack) return;" +
			" foreach (string url in new[] { \"a.gif\", \"b.gif\", \"c.gif\" }) { ImageItem item = new ImageItem(); item.ImageUrl = url; iv.Items.Add(item); }" +
			" ImageItem d = new ImageItem(); d.ImageUrl = \"d.gif\"; iv.Items.Insert(1, d);" +
			" iv.Items.Move(iv.Items[0], 3); iv.Items.Remove(iv.Items[1]); }</script>";

		/// <summary>
		/// This page adds its item on every request, postbacks included.
		/// </summary>
		private const string StylePage = "<script runat=\"server\">void Page_Load(object s, EventArgs e) { ImageItem item = new ImageItem(); item.ImageUrl = \"a.gif\"; iv.Items.Add(item); }</script>";

		/// <summary>
		/// On the first request only: two anonymous records are bound, StyleSetName becomes Blue
		/// after DataBind, and the grid gets a client Initialize handler.
		/// </summary>
		private const string BoundPage = "<%@ Register TagPrefix=\"gc\" Namespace=\"Infragistics.Web.UI.GridControls\" Assembly=\"Web.UI\" %>" +
			"<script runat=\"server\">void Page_Load(object s, EventArgs e) { if (IsPostBack) return;" +
			" ImageItemBinding binding = (ImageItemBinding)iv.ItemBinding; binding.ImageUrlField = \"Url\"; binding.AltTextField = \"Name\";" +
			" iv.DataSource = new[] { new { Url = \"~/pics/a.jpg\", Name = \"A\" }, new { Url = \"b.gif\", Name = \"B\" } };" +
			" iv.DataBind(); iv.StyleSetName = \"Blue\"; g.ClientEvents.Initialize = \"gridInit\"; }</script>";

		/// <summary>
		/// The item's template is built in code and adds a literal italic element.
		/// </summary>
		private const string TemplatePage = "<script runat=\"server\">void Page_Load(object s, EventArgs e) { ImageItem item = new ImageItem(); item.ImageUrl = \"b.gif\";" +
			" item.Template = new CompiledTemplateBuilder(c => c.Controls.Add(new LiteralControl(\"<i>code</i>\"))); iv.Items.Add(item); }</script>";

		/// <summary>
		/// EchoViewer answers any callback with "echo:" followed by the argument; it is added in
		/// Page_Init on every request, so a callback names an existing control ev.
		/// </summary>
		private const string CallbackPage = "<%@ Import Namespace=\"Infragistics.Web.UI.Framework\" %><script runat=\"server\">" +
			"class EchoViewer : WebImageViewer { protected override void CallbackRender(CallbackObject c) { c.Response = \"echo:\" + c.Argument; } }" +
			" void Page_Init(object s, EventArgs e) { EchoViewer ev = new EchoViewer(); ev.ID = \"ev\"; f.Controls.Add(ev); }</script>";

		public sealed class App : IDisposable
		{
			public readonly string Dir = Path.Combine(Path.GetTempPath(), "part012-" + Guid.NewGuid().ToString("N"));
			public readonly PageHost Host;

			public App()
			{
				string viewer = "<ig:WebImageViewer ID=\"iv\" runat=\"server\"/>";
				// Arguments come in pairs: a page name, then that page's source.
				Host = PageHost.Start(Dir,
					"items.aspx", ItemsPage + string.Format(Form, Manager + viewer),
					"style.aspx", StylePage + string.Format(Form, Manager + "<ig:WebImageViewer ID=\"iv\" CssClass=\"frame\" runat=\"server\"/><ig:WebImageViewer ID=\"blue\" StyleSetName=\"Blue\" runat=\"server\"/>"),
					"bound.aspx", BoundPage + string.Format(Form, Manager + viewer + "<gc:WebDataGrid ID=\"g\" runat=\"server\"/>"),
					"template.aspx", TemplatePage + string.Format(Form, Manager + "<ig:WebImageViewer ID=\"iv\" runat=\"server\"><Items>" +
						"<ig:ImageItem ImageUrl=\"a.gif\"><Template><b>markup</b></Template></ig:ImageItem></Items></ig:WebImageViewer>"),
					"bare.aspx", string.Format(Form, viewer),
					"callback.aspx", CallbackPage + string.Format(Form, Manager));
			}

			public void Dispose()
			{
				Directory.Delete(Dir, true);
			}
		}

		private readonly PageHost host;

		public WebImageViewerPageTests(App app)
		{
			host = app.Host;
		}

		/// <summary>
		/// The pattern needs src before alt in each tag; other attributes such as class may come
		/// first.
		/// </summary>
		private static string Images(string html)
		{
			return string.Join(" ", Regex.Matches(html, "<img [^>]*src=\"([^\"]*)\" alt=\"([^\"]*)\"").Cast<Match>().Select(m => m.Groups[1].Value + "|" + m.Groups[2].Value));
		}

		[Fact]
		public void ItemsAddedInsertedMovedAndRemovedComeBackAfterAPostback()
		{
			string first = host.Get("items.aspx");
			// The configured Pink set puts each relative URL under themes/Pink/images/, and the
			// alt text is empty.
			string order = "themes/Pink/images/d.gif| themes/Pink/images/c.gif| themes/Pink/images/a.gif|";
			Assert.Equal(order, Images(first));
			Assert.Equal(order, Images(host.PostBack("items.aspx", first, "")));
		}

		[Fact]
		public void ConfiguredStyleSetGivesClassesStyleSheetLinksAndImageUrls()
		{
			string html = host.Get("style.aspx");

			Assert.Contains("<link href=\"/app/themes/Pink/ig_shared.css\" rel=\"stylesheet\" type=\"text/css\" />", html);
			Assert.Contains("<link href=\"/app/themes/Blue/ig_shared.css\" rel=\"stylesheet\" type=\"text/css\" />", html);
			Assert.Contains("<div id=\"iv\" class=\"ig_PinkControl frame\">", html);
			Assert.Contains("<div id=\"blue\" class=\"ig_BlueControl\">", html);
			// The viewer with CssClass "frame" gets the set's class first; the viewer that sets
			// Blue itself gets its own class and a Blue style sheet link.
			Assert.Contains("<img class=\"ig_PinkItem\" src=\"themes/Pink/images/a.gif\" alt=\"\" />", html);
		}

		[Fact]
		public void BoundViewerRendersItsItemsAndKeepsItsStateAndPostedDataAcrossAPostback()
		{
			string first = host.Get("bound.aspx");
			// "~/pics/a.jpg" resolves to pics/a.jpg with no style-set folder, while the relative
			// b.gif goes under the Blue images folder.
			string items = "pics/a.jpg|A themes/Blue/images/b.gif|B";
			Assert.Equal(items, Images(first));
			Assert.Contains("$create(ExtenderBase, {\"id\":\"iv\"}, null, null, $get(\"iv\"));", first);
			Assert.Contains("<input type=\"hidden\" name=\"iv_clientState\" id=\"iv_clientState\" value=\"{}\" />", first);
			// Each ScriptResource.axd source is fetched from the host to find where the
			// ExtenderBase client class is registered.
			string[] scripts = Regex.Matches(first, "src=\"/app/(ScriptResource.axd[^\"]*)\"").Cast<Match>().Select(m => host.Get(m.Groups[1].Value)).ToArray();
			Assert.Contains(scripts, script => script.Contains("ExtenderBase.registerClass(\"ExtenderBase\", Sys.UI.Behavior);"));

			// The posted client state {"x":1} is URL-escaped here and comes back HTML-encoded in
			// the hidden field.
			string next = host.PostBack("bound.aspx", first, "iv_clientState=" + Uri.EscapeDataString("{\"x\":1}"));
			Assert.Equal(items, Images(next));
			// The style set and the grid's client events set in code, on both requests.
			foreach (string html in new[] { first, next })
			{
				Assert.Contains("<link href=\"/app/themes/Blue/ig_shared.css\" rel=\"stylesheet\" type=\"text/css\" />", html);
				Assert.Contains("<div id=\"iv\" class=\"ig_BlueControl\">", html);
				Assert.Contains("$create(ExtenderBase, {\"clientEvents\":{\"Initialize\":\"gridInit\"},\"id\":\"g\"}", html);
			}
			Assert.Contains("<input type=\"hidden\" name=\"iv_clientState\" id=\"iv_clientState\" value=\"{&quot;x&quot;:1}\" />", next);

			// bare.aspx has no ScriptManager, and its response is expected to carry this error
			// message.
			Assert.Contains("A ScriptManager is required on the page for this control.", host.Get("bare.aspx"));
		}

		[Fact]
		public void ItemTemplatesFromMarkupAndFromCodeAreWrittenWithTheirItems()
		{
			string html = Regex.Replace(host.Get("template.aspx"), "\\s*([<>])\\s*", "$1");
			// The markup template and the code template each follow the img of their own item.
			Assert.Contains("<img class=\"ig_PinkItem\" src=\"themes/Pink/images/a.gif\" alt=\"\" /><b>markup</b>" +
				"<img class=\"ig_PinkItem\" src=\"themes/Pink/images/b.gif\" alt=\"\" /><i>code</i></div>", html);
		}

		[Fact]
		public void ClientCallbackReachesTheControlAndGivesItsAnswer()
		{
			string first = host.Get("callback.aspx");
			// __CALLBACKID names the control that answers and __CALLBACKPARAM carries its
			// argument.
			Assert.Contains("echo:hello", host.PostBack("callback.aspx", first, "__CALLBACKID=ev&__CALLBACKPARAM=hello"));
		}
	}
}
