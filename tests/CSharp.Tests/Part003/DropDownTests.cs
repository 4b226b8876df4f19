/*
 * Checks that WebDropDown's client-side event names and DropButton settings survive view state.
 * Values set after TrackViewState are saved by one instance, loaded into a fresh one by RoundTrip,
 * then read back.
 */
using System.Drawing;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.WebUI.WebDropDown;
using Xunit;

namespace CSharp.Tests.Part003
{
	public class DropDownTests
	{
		/// <summary>
		/// Saves view state from the source and loads it into a new instance, as a page does across
		/// a postback. The fresh instance is returned for the asserts.
		/// </summary>
		static T RoundTrip<T>(IStateManager source, T fresh) where T : IStateManager
		{
			fresh.LoadViewState(source.SaveViewState());
			return fresh;
		}

		[Fact]
		public void ClientSideEventsKeepEightHandlerNames()
		{
			var events = new ClientSideEvents();
			events.TrackViewState();
			events.ValueChanged = "a";
			events.TextChanged = "b";
			events.BeforeDropDown = "c";
			events.AfterDropDown = "d";
			events.EditKeyDown = "e";
			events.EditKeyUp = "f";
			events.BeforeCloseUp = "g";
			events.AfterCloseUp = "h";

			var loaded = RoundTrip(events, new ClientSideEvents());
			Assert.Equal("abcdefgh", loaded.ValueChanged + loaded.TextChanged + loaded.BeforeDropDown + loaded.AfterDropDown
				+ loaded.EditKeyDown + loaded.EditKeyUp + loaded.BeforeCloseUp + loaded.AfterCloseUp);
		}

		[Fact]
		public void DropButtonKeepsImagesTextAndStylesSetAfterTracking()
		{
			var button = new DropButton();
			// This CssClass is set before tracking starts and is never asserted after the round
			// trip. Only the settings made after TrackViewState are checked.
			button.Style.CssClass = "drop";
			((IStateManager)button).TrackViewState();
			button.ImageUrl1 = "up.gif";
			button.ImageUrl2 = "down.gif";
			button.ImageUrlHover = "hover.gif";
			button.ImageUrlDisabled = "off.gif";
			button.AlternateText = "open";
			button.Style.BackColor = Color.Red;
			button.HoverStyle.Width = Unit.Pixel(20);

			var loaded = RoundTrip(button, new DropButton());
			Assert.Equal("up.gif|down.gif|hover.gif|off.gif|open",
				string.Join("|", loaded.ImageUrl1, loaded.ImageUrl2, loaded.ImageUrlHover, loaded.ImageUrlDisabled, loaded.AlternateText));
			Assert.Equal(Color.Red, loaded.Style.BackColor);
			Assert.Equal(Unit.Pixel(20), loaded.HoverStyle.Width);
			// ToString gives (Set) while any value is set, and an empty string after Reset, as the
			// next asserts show.
			Assert.Equal("(Set)", loaded.ToString());

			loaded.Reset();
			Assert.Equal("", loaded.ImageUrl1);
			Assert.Equal("", loaded.ToString());
		}
	}
}
