/*
 * Checks image buttons: the default URL for each state, a URL the user sets over a default, the
 * entries sent in client state, the rendered img tag, and a view-state round trip of the URLs the
 * user set.
 */
using System.Collections;
using System.IO;
using System.Web.UI;
using Infragistics.Web.UI.Framework;
using Xunit;

namespace CSharp.Tests.Part012
{
	public class ImageObjectTests
	{
		private static string Render(ImageObject image)
		{
			StringWriter text = new StringWriter();
			image.Render(new HtmlTextWriter(text));
			return text.ToString();
		}

		[Fact]
		public void ButtonGivesAnImageUrlForEachStateAndWritesTheImage()
		{
			DisabledImageButton button = new DisabledImageButton(null, "btn", "Go");
			button.SetupDefaultImages("n.gif", "h.gif", "p.gif", "d.gif");
			// Default images alone count as no data: ToString gives "" until a URL is set, then
			// "(Has Data)".
			Assert.Equal("", button.ToString());
			button.HoverImageUrl = "over.gif";

			IDictionary client = button.SaveClientState();
			Assert.Equal("n.gif", client["i"]);
			Assert.Equal("over.gif", client["h"]);
			Assert.Equal("p.gif", client["p"]);
			Assert.Equal("d.gif", client["d"]);
			// The client keys are i, h, p and d for the four images; the "s" entry is expected to
			// be "i".
			Assert.Equal("i", client["s"]);
			Assert.Equal("<img alt=\"Go\" src=\"n.gif\" />", Render(button));
			Assert.Equal("(Has Data)", button.ToString());
		}

		[Fact]
		public void HiddenImageSendsNoUrlsAndUserSetTextReplacesTheDefault()
		{
			ImageButton button = new ImageButton(null, "btn", "Go");
			button.SetupDefaultImages("n.gif", "h.gif", "p.gif");
			// An alt text set to "" replaces the default "Go", so the rendered tag has no alt
			// attribute.
			button.AltText = "";
			button.Visible = false;

			IDictionary client = button.SaveClientState();
			// A hidden button sends no image URLs and sends v as false, yet Render still writes
			// its img tag.
			Assert.False(client.Contains("i"));
			Assert.False(client.Contains("p"));
			Assert.Equal(false, client["v"]);
			Assert.Equal("<img src=\"n.gif\" />", Render(button));
		}

		[Fact]
		public void UrlsSurviveAViewStateRoundTrip()
		{
			ImageButton button = new ImageButton(null, "btn", "Go");
			((IStateManager)button).TrackViewState();
			button.ImageUrl = "a.gif";
			button.PressedImageUrl = "b.gif";
			object state = ((IStateManager)button).SaveViewState();

			ImageButton next = new ImageButton(null, "btn", "Go");
			((IStateManager)next).LoadViewState(state);
			Assert.Equal("a.gif", next.ImageUrl);
			Assert.Equal("b.gif", next.PressedImageUrl);
			Assert.Equal("", next.HoverImageUrl);
		}
	}
}
