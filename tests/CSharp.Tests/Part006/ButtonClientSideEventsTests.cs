/*
 * Checks view-state round trips for client-side event handlers and for a Style. In each case
 * values are set on a tracking instance, SaveViewState is loaded into a fresh instance, and the
 * fresh instance is checked. The button test also covers Copy and Reset.
 */
using System.Drawing;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.WebUI.WebControls.Buttons;
using Xunit;
using Style = Infragistics.WebUI.Shared.Style;

namespace CSharp.Tests.Part006
{
	public class ButtonClientSideEventsTests
	{
		[Fact]
		public void HandlersRoundTripCopyAndReset()
		{
			// Tracking begins before the handlers are assigned, so the assignments are recorded
			// and reach SaveViewState.
			var events = new ButtonClientSideEvents();
			((IStateManager)events).TrackViewState();
			events.Initialize = "init";
			events.Paint = "paint";
			events.MouseUp = "up";

			var loaded = new ButtonClientSideEvents();
			((IStateManager)loaded).LoadViewState(((IStateManager)events).SaveViewState());
			Assert.Equal("init", loaded.Initialize);
			Assert.Equal("paint", loaded.Paint);
			Assert.Equal("up", loaded.MouseUp);
			// A handler never set reads as "", not null.
			Assert.Equal("", loaded.Click);
			// ToString gives "(Set)" once any handler holds a value, and "" after Reset.
			Assert.Equal("(Set)", loaded.ToString());

			var copy = new ButtonClientSideEvents();
			copy.Copy(loaded);
			// Copying from an empty instance keeps "paint", so empty source handlers do not
			// overwrite set ones.
			copy.Copy(new ButtonClientSideEvents());
			Assert.Equal("paint", copy.Paint);

			copy.Reset();
			Assert.Equal("", copy.Paint);
			Assert.Equal("", copy.ToString());
		}

		[Fact]
		public void StyleSetBeforeTrackingSurvivesSaveAfterSetDirty()
		{
			// BackColor and CssClass are set before tracking starts. The loaded copy still has
			// them because SetDirty is called after tracking.
			var style = new Style();
			style.BackColor = Color.Red;
			style.CssClass = "box";
			((IStateManager)style).TrackViewState();
			style.Width = Unit.Pixel(5);
			style.SetDirty();

			var loaded = new Style();
			((IStateManager)loaded).LoadViewState(((IStateManager)style).SaveViewState());
			Assert.Equal(Color.Red, loaded.BackColor);
			Assert.Equal("box", loaded.CssClass);
			Assert.Equal(Unit.Pixel(5), loaded.Width);
			Assert.True(Style.HasData(loaded));
			// A fresh Style has no data; the loaded one does.
			Assert.False(Style.HasData(new Style()));
		}
	}
}
