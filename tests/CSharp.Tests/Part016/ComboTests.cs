/*
 * Covers the combo's client-side events, expand effects and drop-down layout, the rule tying
 * paging to XmlHTTP, and the combo on a live page. A small subclass exposes the protected view
 * state calls, and Postback builds a fresh combo from another's saved state as the next request
 * would. The drop-down layout is checked to read and write through to the grid behind the combo,
 * which DesignerProxy hands out. The page test reads back a posted hidden field holding a key and
 * a value.
 */
using System;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.WebUI.WebCombo;
using ExpandEffectType = Infragistics.WebUI.WebDropDown.ExpandEffectType;
using Xunit;
using Grid = Infragistics.WebUI.UltraWebGrid;

namespace CSharp.Tests.Part016
{
	public class ComboTests
	{
		// The combo as the page drives it: tracking, then saving on one request and loading on the next.
		private class PagedCombo : WebCombo
		{
			public void Track() { TrackViewState(); }
			public object Save() { return SaveViewState(); }
			public void Load(object state) { TrackViewState(); LoadViewState(state); }
		}

		/// <summary>
		/// Returns a new combo that tracks and then loads the state the given one saves, so each
		/// call stands for one postback.
		/// </summary>
		private static PagedCombo Postback(PagedCombo combo)
		{
			PagedCombo next = new PagedCombo();
			next.Load(combo.Save());
			return next;
		}

		[Fact]
		public void EveryClientSideEventSurvivesARoundTrip()
		{
			PropertyInfo[] names = typeof(ClientSideEvents).GetProperties().Where(p => p.PropertyType == typeof(string)).ToArray();
			// Nine string-typed properties are the handlers; the count catches an added or dropped
			// one.
			Assert.Equal(9, names.Length);
			var events = new ClientSideEvents();
			((IStateManager)events).TrackViewState();
			foreach (PropertyInfo name in names)
				name.SetValue(events, "on" + name.Name);

			var loaded = new ClientSideEvents();
			((IStateManager)loaded).LoadViewState(((IStateManager)events).SaveViewState());
			foreach (PropertyInfo name in names)
				Assert.Equal("on" + name.Name, name.GetValue(loaded));
			// An unset handler reads as an empty string, not null.
			Assert.Equal("", new ClientSideEvents().AfterCloseUp);
		}

		[Fact]
		public void ExpandEffectsHaveTheirDefaultsAndStayWithTheComboAcrossAPostback()
		{
			var effects = new ExpandEffects();
			Assert.Equal(ExpandEffectType.NotSet, effects.Type);
			Assert.Equal(300, effects.Duration);
			Assert.Equal(100, effects.Opacity);
			Assert.Equal(Color.LightGray, effects.ShadowColor);
			Assert.Equal(0, effects.ShadowWidth);

			var combo = new PagedCombo();
			combo.Track();
			combo.ExpandEffects.Type = ExpandEffectType.Slide;
			combo.ExpandEffects.Duration = 150;
			combo.ExpandEffects.Opacity = 60;
			combo.ExpandEffects.ShadowColor = Color.Navy;
			combo.ExpandEffects.ShadowWidth = 3;
			combo.ClientSideEvents.AfterSelectChange = "picked";

			PagedCombo next = Postback(combo);
			Assert.Equal(ExpandEffectType.Slide, next.ExpandEffects.Type);
			Assert.Equal(150, next.ExpandEffects.Duration);
			Assert.Equal(60, next.ExpandEffects.Opacity);
			Assert.Equal(Color.Navy, next.ExpandEffects.ShadowColor);
			Assert.Equal(3, next.ExpandEffects.ShadowWidth);
			Assert.Equal("picked", next.ClientSideEvents.AfterSelectChange);
		}

		[Fact]
		public void DropDownLayoutReadsAndWritesTheGridLayoutAndStaysAcrossAPostback()
		{
			var combo = new PagedCombo();
			DropDownLayout layout = combo.DropDownLayout;
			// Each property with a DefaultValueAttribute must read that value on a new layout, so
			// a default that drifts from its attribute fails with the property's name as the
			// message.
			foreach (PropertyDescriptor property in TypeDescriptor.GetProperties(layout))
			{
				var defaultValue = (DefaultValueAttribute)property.Attributes[typeof(DefaultValueAttribute)];
				if (defaultValue != null)
					Assert.True(Equals(defaultValue.Value, property.GetValue(layout)), property.Name);
			}

			combo.Track();
			// Writes to the layout are read back through the grid's DisplayLayout or under another
			// name on the layout, e.g. RowSizing through AllowRowSizing and Images through
			// ImageUrls.
			Grid.UltraGridLayout grid = DesignerProxy.WebCombo.GetGrid(combo).DisplayLayout;
			layout.XmlLoadOnDemandType = ComboLoadOnDemandType.Accumulative;
			// The combo's Accumulative value shows up as the grid enum's Accumulative.
			Assert.Equal(Grid.XmlLoadOnDemandType.Accumulative, grid.XmlLoadOnDemandType);
			layout.RowSizing = Grid.AllowSizing.Free;
			Assert.Equal(Grid.AllowSizing.Free, layout.AllowRowSizing);
			layout.GridLines = Grid.UltraGridLines.None;
			Assert.Equal(Grid.UltraGridLines.None, grid.GridLinesDefault);
			layout.RowStyle.BackColor = Color.Red;
			layout.Images.ImageDirectory = "/combo/images/";
			Assert.Equal("/combo/images/", layout.ImageUrls.ImageDirectory);
			layout.DropdownWidth = Unit.Pixel(400);

			DropDownLayout loaded = Postback(combo).DropDownLayout;
			Assert.Equal(ComboLoadOnDemandType.Accumulative, loaded.XmlLoadOnDemandType);
			Assert.Equal(Grid.AllowSizing.Free, loaded.AllowRowSizing);
			Assert.Equal(Grid.UltraGridLines.None, loaded.GridLines);
			Assert.Equal(Color.Red, loaded.RowStyle.BackColor);
			Assert.Equal("/combo/images/", loaded.ImageUrls.ImageDirectory);
			Assert.Equal(Unit.Pixel(400), loaded.DropdownWidth);

			// Setting the load-on-demand type again after the load still takes effect.
			loaded.XmlLoadOnDemandType = ComboLoadOnDemandType.Synchronous;
			Assert.Equal(ComboLoadOnDemandType.Synchronous, loaded.XmlLoadOnDemandType);
		}

		[Fact]
		public void PagingNeedsXmlHttpAndTurningItOnMakesTypeAheadExtended()
		{
			var combo = new WebCombo();
			// Without EnableXmlHTTP this request to page is ignored, as the next assertion shows.
			combo.DropDownLayout.Pager.AllowPaging = true;
			Assert.False(combo.DropDownLayout.Pager.AllowPaging);

			combo = new WebCombo { EnableXmlHTTP = true, ComboTypeAhead = TypeAhead.Suggest };
			Assert.False(combo.DropDownLayout.Pager.AllowPaging);
			// With XmlHTTP on, turning paging on sticks and moves the type-ahead from Suggest to
			// Extended.
			combo.DropDownLayout.Pager.AllowPaging = true;
			Assert.True(combo.DropDownLayout.Pager.AllowPaging);
			Assert.Equal(TypeAhead.Extended, combo.ComboTypeAhead);
		}

		[Fact]
		public void DesignerProxyGivesTheDropDownGrid()
		{
			var combo = new WebCombo();
			Grid.UltraWebGrid grid = DesignerProxy.WebCombo.GetGrid(combo);
			Assert.Same(grid.DisplayLayout.Pager, combo.DropDownLayout.Pager);
			// A second call returns the same grid, so the proxy does not build a new one per call.
			Assert.Same(grid, DesignerProxy.WebCombo.GetGrid(combo));
		}

		[Fact]
		public void ComboOnAPageRendersItsStyleAndHiddenFieldAndReadsItBackOnPostback()
		{
			string dir = Path.Combine(Path.GetTempPath(), "part016-" + Guid.NewGuid().ToString("N"));
			PageHost host = PageHost.Start(dir, "combo.aspx", "<%@ Register TagPrefix=\"ic\" Namespace=\"Infragistics.WebUI.WebCombo\" Assembly=\"WebUI.WebCombo\" %>"
				+ "<form runat=\"server\"><ic:WebCombo ID=\"c1\" runat=\"server\" BackColor=\"#336699\" ForeColor=\"White\" BorderColor=\"Red\" BorderStyle=\"Dashed\""
				+ " BorderWidth=\"2px\" Width=\"200px\" Height=\"24px\" Font-Names=\"Verdana\" Font-Bold=\"true\" style=\"margin:4px\" /></form>");
			// Expected style attribute: font settings first, colours as #RRGGBB with Red turned
			// into #FF0000 and White into #FFFFFF, then border and size, with the markup's own
			// style text last.
			string style = "<span id=\"c1\" style=\" font-family:Verdana; \r\n font-weight:bold; \r\n background:#336699;\r\n border-color:#FF0000;\r\n color:#FFFFFF;\r\n"
				+ " border-style:dashed;\r\n border-width:2px;\r\n width:200px;\r\n height:24px;\r\nmargin:4px\">";
			string first = host.Get("combo.aspx");
			Assert.Contains(style + "<input type=\"hidden\" id=\"c1\" name=\"c1\" value=\"\"></span>", first);

			// The posted value is a key and a value joined by the \x0002 character; the postback
			// must echo it unchanged into the hidden field.
			string second = host.PostBack("combo.aspx", first, "c1=" + HttpUtility.UrlEncode("SelectWhere\x0002Id=7"));
			Directory.Delete(dir, true);
			Assert.Contains(style + "<input type=\"hidden\" id=\"c1\" name=\"c1\" value=\"SelectWhere\x0002Id=7\"></span>", second);

			var combo = new WebCombo { ID = "c2" };
			((IPostBackDataHandler)combo).LoadPostData("c2", new NameValueCollection { { "c2", "SelectWhere\x0002Name = 'b'" } });
			// Everything after the separator, spaces and quotes included, is kept as the value
			// under the key SelectWhere.
			Assert.Equal("Name = 'b'", combo.PostedData["SelectWhere"]);

			// With an image directory set, an image rooted at the site or given as a full URL keeps its path.
			combo.DropDownLayout.Images.ImageDirectory = "/combo/images/";
			string[] images = { "/shared/images/a.gif", "http://cdn.example/b.gif" };
			// Neither a site-rooted path nor a full URL gets the image directory put in front.
			Assert.Equal(images, images.Select(new ComboRenderer(combo.rp).resolveImage));
		}
	}
}
