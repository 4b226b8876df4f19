/*
 * Exercises the listbar's groups, items and their style and image parts across a simulated
 * postback: state is saved from one tracking listbar and loaded into a new one, as successive
 * requests would do. Other tests round-trip the smaller state parts directly through
 * IStateManager, check the refused two-character access key and render the control to HTML. One
 * test also runs a real page whose groups come from markup and from Page_Load on the first request
 * only.
 */
using System;
using System.Drawing;
using System.IO;
using System.Web.UI;
using Infragistics.WebUI.UltraWebListbar;
using Xunit;

namespace CSharp.Tests.Part015
{
	public class ListbarTests
	{
		// The listbar as the page drives it: tracking, then saving on one request and loading on the next.
		private class PageListbar : UltraWebListbar
		{
			public object Save() { return this.SaveViewState(); }
			/// <summary>
			/// Load tracks first, as a page would before restoring state, so later changes on the
			/// new instance are tracked too.
			/// </summary>
			public void Load(object state) { this.TrackViewState(); this.LoadViewState(state); }
			public void Track() { this.TrackViewState(); }
			public string Html()
			{
				StringWriter text = new StringWriter();
				this.RenderControl(new HtmlTextWriter(text));
				return text.ToString();
			}
		}

		[Fact]
		public void ItemInAGroupKeepsItsPlaceAndPropertiesAcrossAPostback()
		{
			PageListbar listbar = new PageListbar();
			Group group = new Group();
			group.Text = "Mail";
			// An empty group and an empty item go in first so the item under test sits at index 1
			// of group 1, which its Index and its ID Item_1_1 reflect.
			listbar.Groups.Add(new Group());
			listbar.Groups.Add(group);
			Item item = new Item("Inbox", "inbox.gif", "in");
			group.Items.Add(new Item());
			group.Items.Add(item);
			item.ToolTip = "Read mail";
			item.TargetUrl = "inbox.aspx";
			item.TargetFrame = "main";
			item.AccessKey = "i";
			item.DefaultStyle.CssClass = "plain";
			item.HoverStyle.BackColor = Color.Red;
			Assert.Equal(1, item.Index);
			Assert.Equal("Item_1_1", item.ID);
			Assert.Same(listbar, item.Control);
			Assert.Equal("Item", group.Items[0].Text);

			// Every property above was set before tracking began, yet the assertions below show
			// they still reach the saved state.
			listbar.Track();
			PageListbar next = new PageListbar();
			next.Load(listbar.Save());
			Item loaded = next.Groups[1].Items[1];
			Assert.Equal("Mail", next.Groups[1].Text);
			Assert.Equal("Inbox", loaded.Text);
			Assert.Equal("inbox.gif", loaded.Image);
			Assert.Equal("in", loaded.Key);
			Assert.Equal("Read mail", loaded.ToolTip);
			Assert.Equal("main", loaded.TargetFrame);
			Assert.Equal("i", loaded.AccessKey);
			Assert.Equal("plain", loaded.DefaultStyle.CssClass);
			Assert.Equal(Color.Red, loaded.HoverStyle.BackColor);
			Assert.Equal("Item_1_1", loaded.ID);
			Assert.Same(next, loaded.Control);

			// Rendering the loaded copy shows the restored link, target, access key and image
			// together in one anchor.
			string html = next.Html();
			Assert.Contains("Mail", html);
			Assert.Contains("<a href=\"inbox.aspx\" target=\"main\" accesskey=\"i\"><img src=\"inbox.gif\" />Inbox</a>", html);
		}

		[Fact]
		public void AccessKeyOfTwoCharactersIsRefused()
		{
			Item item = new Item();
			item.AccessKey = "a";
			// The refused value leaves the earlier key in place.
			Assert.Throws<ArgumentException>(() => item.AccessKey = "ab");
			Assert.Equal("a", item.AccessKey);
		}

		[Fact]
		public void ItemImageUrlsRoundTripShouldSerializeAndReset()
		{
			ItemImageUrls images = new ItemImageUrls(true);
			Assert.False(images.ShouldSerialize());
			images.DefaultImage.Url = "item.gif";
			images.SelectedImage.Url = "selected.gif";
			Assert.True(images.ShouldSerialize());

			ItemImageUrls loaded = new ItemImageUrls();
			((IStateManager)loaded).LoadViewState(((IStateManager)images).SaveViewState());
			Assert.Equal("item.gif", loaded.DefaultImage.Url);
			Assert.Equal("selected.gif", loaded.SelectedImage.Url);

			// Reset empties the URLs and, with nothing set, ShouldSerialize drops back to false.
			loaded.Reset();
			Assert.Equal("", loaded.DefaultImage.Url);
			Assert.False(loaded.ShouldSerialize());
		}

		[Fact]
		public void HeaderStyleSetBeforeTrackingRoundTrips()
		{
			HeaderStyle header = new HeaderStyle();
			header.Image = "header.gif";
			header.ExpansionIndicatorImage = "expand.gif";
			header.RightCornerImage = "right.gif";
			header.Style.CssClass = "head";
			((IStateManager)header).TrackViewState();
			header.LeftCornerImage = "left.gif";

			HeaderStyle loaded = new HeaderStyle();
			((IStateManager)loaded).LoadViewState(((IStateManager)header).SaveViewState());
			Assert.Equal("header.gif", loaded.Image);
			Assert.Equal("expand.gif", loaded.ExpansionIndicatorImage);
			Assert.Equal("left.gif", loaded.LeftCornerImage);
			Assert.Equal("right.gif", loaded.RightCornerImage);
			Assert.Equal("head", loaded.Style.CssClass);
			// A state array of the wrong length is refused with an ArgumentException.
			Assert.Throws<ArgumentException>(() => ((IStateManager)loaded).LoadViewState(new object[2]));
		}

		[Fact]
		public void GroupHeadersStyledInMarkupAndInCodeRenderTheirStyleAndImagesAcrossAPostback()
		{
			string dir = Path.Combine(Path.GetTempPath(), "part015-" + Guid.NewGuid().ToString("N"));
			PageHost host = PageHost.Start(dir, "listbar.aspx", "<%@ Register TagPrefix=\"il\" Namespace=\"Infragistics.WebUI.UltraWebListbar\" Assembly=\"WebUI.UltraWebListbar\" %>"
				+ "<script runat=\"server\">void Page_Load(object s, EventArgs e) { if (IsPostBack) return;"
				+ " var group = new Infragistics.WebUI.UltraWebListbar.Group(); group.Text = \"Notes\"; lb.Groups.Add(group); group.HeaderStyle.Style.CssClass = \"tail\";"
				+ " group.HeaderStyle.ExpansionIndicatorImage = \"expand.gif\"; group.HeaderStyle.RightCornerImage = \"right.gif\"; }</script>"
				+ "<form runat=\"server\"><il:UltraWebListbar ID=\"lb\" runat=\"server\"><Groups><il:Group Text=\"Mail\"><HeaderStyle Image=\"header.gif\" LeftCornerImage=\"left.gif\">"
				+ "<Style CssClass=\"head\" BackColor=\"Navy\" /></HeaderStyle></il:Group></Groups></il:UltraWebListbar></form>");
			string first = host.Get("listbar.aspx");
			string second = host.PostBack("listbar.aspx", first, "");
			Directory.Delete(dir, true);
			// Both responses must show the same header output; the Notes group is built in
			// Page_Load only when not posting back, so its presence in the second response shows
			// it came back from view state.
			foreach (string html in new[] { first, second })
			{
				Assert.Contains("<div class=\"head\" style=\"background-color:Navy;\">", html);
				Assert.Contains("<img src=\"left.gif\" /><img src=\"header.gif\" />Mail", html);
				Assert.Contains("<div class=\"tail\">", html);
				Assert.Contains("Notes<img src=\"expand.gif\" /><img src=\"right.gif\" />", html);
			}
		}

		[Fact]
		public void ClientSideEventsAndAutoPostBackLiveInTheListbarsState()
		{
			PageListbar listbar = new PageListbar();
			listbar.ClientSideEvents.AfterItemSelected = "itemSelected";
			// An AutoPostBack with nothing changed prints as an empty string; once any flag
			// differs it prints (Set).
			Assert.Equal("", listbar.AutoPostBack.ToString());
			listbar.Track();
			listbar.ClientSideEvents.HeaderDoubleClick = "headerDoubleClicked";
			listbar.AutoPostBack.ItemClicked = false;
			listbar.AutoPostBack.GroupExpanded = false;

			PageListbar next = new PageListbar();
			next.Load(listbar.Save());
			Assert.Equal("itemSelected", next.ClientSideEvents.AfterItemSelected);
			Assert.Equal("headerDoubleClicked", next.ClientSideEvents.HeaderDoubleClick);
			Assert.Equal("", next.ClientSideEvents.MouseOver);
			Assert.Equal("(Set)", next.ClientSideEvents.ToString());
			Assert.False(next.AutoPostBack.ItemClicked);
			Assert.False(next.AutoPostBack.GroupExpanded);
			// GroupClicked was never set and keeps its default of true.
			Assert.True(next.AutoPostBack.GroupClicked);
			Assert.Equal("(Set)", next.AutoPostBack.ToString());

			next.AutoPostBack.Reset();
			Assert.True(next.AutoPostBack.ItemClicked);
			Assert.Equal("", next.AutoPostBack.ToString());
		}
	}
}
