/*
 * Checks the data-input controls: client-side events, spin buttons and rounded corners through
 * view state, the text edit's rendered input and posted text, and a password edit on a live page.
 * Two small subclasses expose the protected view state calls, and their Load restores state
 * without starting tracking. Render trims the control's HTML so exact comparisons ignore
 * surrounding whitespace.
 */
using System;
using System.Collections.Specialized;
using System.IO;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.WebUI.WebDataInput;
using Xunit;

namespace CSharp.Tests.Part017
{
	public class DataInputTests
	{
		// The page drives a control's view state through these protected members.
		private class PagedTextEdit : WebTextEdit
		{
			public void Track() { TrackViewState(); }
			public object Save() { return SaveViewState(); }
			public void Load(object state) { LoadViewState(state); }
		}

		private class PagedImageButton : WebImageButton
		{
			public void Track() { TrackViewState(); }
			public object Save() { return SaveViewState(); }
			public void Load(object state) { LoadViewState(state); }
		}

		[Fact]
		public void ClientSideEventsRoundTripCopyAndHasData()
		{
			var events = new ClientSideEvents();
			((IStateManager)events).TrackViewState();
			events.Initialize = "init";
			events.Spin = "spin";
			events.MouseOut = "out";

			var loaded = new ClientSideEvents();
			((IStateManager)loaded).LoadViewState(((IStateManager)events).SaveViewState());
			Assert.Equal("init", loaded.Initialize);
			Assert.Equal("spin", loaded.Spin);
			Assert.Equal("out", loaded.MouseOut);
			Assert.Equal("", loaded.KeyDown);
			Assert.Equal("(Set)", loaded.ToString());

			var copy = new ClientSideEvents();
			// Copying an instance with no handlers set does not clear Spin, so empty handlers in
			// the source do not overwrite set ones here.
			copy.Copy(loaded);
			copy.Copy(new ClientSideEvents());
			Assert.Equal("spin", copy.Spin);

			// A stored empty handler is no data.
			var empty = new ClientSideEvents();
			empty.Blur = "";
			Assert.Equal("", empty.ToString());
			// Reset clears the handlers, and the events then print as empty.
			copy.Reset();
			Assert.Equal("", copy.ToString());
		}

		[Fact]
		public void SpinButtonsRoundTripThroughTheEditAndSpeedUpRateIsClamped()
		{
			var edit = new PagedTextEdit();
			edit.Track();
			edit.SpinButtons.Delay = 500;
			edit.SpinButtons.LowerButtonImageUrl = "down.gif";
			edit.SpinButtons.Width = Unit.Pixel(12);
			// The rate is clamped: 10 comes back as 6 after the round trip, and -5 below reads as
			// -3.
			edit.SpinButtons.SpeedUpRate = 10;
			edit.ClientSideEvents.ValueChange = "changed";

			var next = new PagedTextEdit();
			next.Load(edit.Save());
			Assert.Equal(500, next.SpinButtons.Delay);
			Assert.Equal("down.gif", next.SpinButtons.LowerButtonImageUrl);
			Assert.Equal(Unit.Pixel(12), next.SpinButtons.Width);
			Assert.Equal(6, next.SpinButtons.SpeedUpRate);
			Assert.Equal("changed", next.ClientSideEvents.ValueChange);

			next.SpinButtons.SpeedUpRate = -5;
			Assert.Equal(-3, next.SpinButtons.SpeedUpRate);
			// Reset restores Delay to 200 and SpeedUpRate to 3.
			next.SpinButtons.Reset();
			Assert.Equal(200, next.SpinButtons.Delay);
			Assert.Equal(3, next.SpinButtons.SpeedUpRate);
		}

		[Fact]
		public void RoundedCornersKeepTheirImagesInTheButtonsState()
		{
			var button = new PagedImageButton();
			button.Track();
			button.RoundedCorners.HoverImageUrl = "hover.png";
			button.RoundedCorners.MaxWidth = 120;

			var next = new PagedImageButton();
			next.Load(button.Save());
			Assert.Equal("hover.png", next.RoundedCorners.HoverImageUrl);
			Assert.Equal(120, next.RoundedCorners.MaxWidth);
			// ImageUrl was never set and reads as an empty string.
			Assert.Equal("", next.RoundedCorners.ImageUrl);

			next.RoundedCorners.Reset();
			Assert.Equal("", next.RoundedCorners.HoverImageUrl);
			Assert.Equal(ButtonRoundedCorners.DefMaxWidth, next.RoundedCorners.MaxWidth);
		}

		private static string Render(Control control)
		{
			var text = new StringWriter();
			control.RenderControl(new HtmlTextWriter(text));
			return text.ToString().Trim();
		}

		[Fact]
		public void TextEditRendersItsInputAndTakesThePostedTextBack()
		{
			var edit = new WebTextEdit { ID = "edit1", Text = "a \"b\" <c>", ToolTip = "tip", TabIndex = 3, ReadOnly = true };
			// Only the quotes and < are escaped in the value; > is left as it is.
			Assert.Equal("<input type=\"text\" value=\"a &quot;b&quot; &lt;c>\" title=\"tip\" id=\"edit1\" name=\"edit1\" readonly tabindex=\"3\">", Render(edit));

			edit.PasswordMode = true;
			edit.ReadOnly = false;
			edit.TabIndex = 0;
			edit.ToolTip = "";
			edit.Section508Compliant = true;
			edit.Enabled = false;
			// In password mode the text is not rendered, a zero tab index is left out, and the
			// empty tooltip still renders as an empty title.
			Assert.Equal("<input type=\"password\" title=\"\" id=\"edit1\" name=\"edit1\" disabled>", Render(edit));

			var posted = new NameValueCollection { { "edit1", "typed" } };
			Assert.True(((IPostBackDataHandler)edit).LoadPostData("edit1", posted));
			Assert.Equal("typed", edit.Text);
			// Posting the same text again returns false, as the text did not change.
			Assert.False(((IPostBackDataHandler)edit).LoadPostData("edit1", posted));
		}

		[Fact]
		public void PasswordEditOnAPageKeepsThePostedPasswordOutOfThePage()
		{
			string dir = Path.Combine(Path.GetTempPath(), "part017-" + Guid.NewGuid().ToString("N"));
			PageHost host = PageHost.Start(dir, "edit.aspx", "<%@ Register TagPrefix=\"di\" Namespace=\"Infragistics.WebUI.WebDataInput\" Assembly=\"WebUI.WebDataInput\" %>"
				+ "<form runat=\"server\"><di:WebTextEdit ID=\"pw\" runat=\"server\" PasswordMode=\"true\" /></form>");
			// The password is posted back and the page rendered again.
			string next = host.PostBack("edit.aspx", host.Get("edit.aspx"), "pw=secret");
			Directory.Delete(dir, true);

			// The rerendered input carries no value attribute, so the posted password is not sent
			// back to the browser.
			Assert.Contains("<input type=\"password\" id=\"pw\" name=\"pw\">", next);
			Assert.DoesNotContain("secret", next);
		}
	}
}
