/*
 * Exercises three TreeClientSideEvents, SpacerImage and Style pieces: a view-state round trip plus
 * CopyFrom and Reset for every handler, a spacer's round trip and rendering, and the text shown
 * for a style and the localized property descriptions.
 */
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.WebUI.UltraWebNavigator;
using Xunit;
using Style = Infragistics.WebUI.UltraWebNavigator.Style;

namespace CSharp.Tests.Part007
{
	public class TreePiecesTests
	{
		[Fact]
		public void EveryHandlerSurvivesARoundTripCopyFromAndReset()
		{
			// Every public string property counts as a handler; the count is pinned at 25 so an
			// added or lost one fails.
			PropertyInfo[] names = typeof(TreeClientSideEvents).GetProperties().Where(p => p.PropertyType == typeof(string)).ToArray();
			Assert.Equal(25, names.Length);
			var events = new TreeClientSideEvents();
			((IStateManager)events).TrackViewState();
			// Each handler gets "on" plus its own name, so two handlers stored in one slot would
			// show as a wrong value.
			foreach (PropertyInfo name in names)
				name.SetValue(events, "on" + name.Name);

			var loaded = new TreeClientSideEvents();
			((IStateManager)loaded).LoadViewState(((IStateManager)events).SaveViewState());
			var copy = new TreeClientSideEvents();
			copy.CopyFrom(loaded);
			foreach (PropertyInfo name in names)
			{
				Assert.Equal("on" + name.Name, name.GetValue(loaded));
				Assert.Equal("on" + name.Name, name.GetValue(copy));
			}

			// Reset clears every handler to "".
			copy.Reset();
			Assert.All(names, name => Assert.Equal("", name.GetValue(copy)));
		}

		[Fact]
		public void SpacerWidthSurvivesARoundTripAndRendersAsAStyle()
		{
			var spacer = new SpacerImage();
			((IStateManager)spacer).TrackViewState();
			// Url and Width are set after tracking so both are saved.
			spacer.Url = "/img/space.gif";
			spacer.Width = Unit.Pixel(40);

			var loaded = new SpacerImage();
			((IStateManager)loaded).LoadViewState(((IStateManager)spacer).SaveViewState());
			Assert.Equal(Unit.Pixel(40), loaded.Width);
			var text = new StringWriter();
			loaded.Render(new HtmlTextWriter(text));
			// Width renders as an inline CSS style, not as a width attribute.
			Assert.Equal("<img src=\"/img/space.gif\" style=\"width:40px;\" />", text.ToString());
			loaded.Reset();
			Assert.True(loaded.IsEmpty());
		}

		[Fact]
		public void StyleShowsItsCssClassAndDescriptionsAreLocalized()
		{
			// A Style's text is its CssClass.
			Assert.Equal("node", new Style { CssClass = "node" }.ToString());
			Assert.Equal("The client-side function called when a node is clicked.",
				TypeDescriptor.GetProperties(typeof(TreeClientSideEvents))["NodeClick"].Description);
			Assert.Equal("The width of the spacer image.", TypeDescriptor.GetProperties(typeof(SpacerImage))["Width"].Description);
		}
	}
}
