/*
 * Checks how a layout pane's ScrollBars setting becomes the div's overflow style: Auto by default,
 * Scroll when set, and no overflow style at all for Visible.
 */
using System.IO;
using System.Web.UI;
using Infragistics.Web.UI.Framework;
using Infragistics.Web.UI.LayoutControls;
using Xunit;

namespace CSharp.Tests.Part012
{
	public class LayoutPaneTests
	{
		private static string Render(LayoutPane pane)
		{
			StringWriter text = new StringWriter();
			pane.RenderControl(new HtmlTextWriter(text));
			return text.ToString();
		}

		[Fact]
		public void ScrollSettingIsWrittenAsTheDivOverflow()
		{
			LayoutPane pane = new LayoutPane();
			// Carriage returns are removed so the expected markup holds with either line ending.
			Assert.Equal("<div style=\"overflow:Auto;\">\n\n</div>", Render(pane).Replace("\r", ""));

			pane.ScrollBars = ContentOverflow.Scroll;
			pane.ScrollLeft = 20;
			// ScrollLeft reads back the value it was given.
			Assert.Equal(20, pane.ScrollLeft);
			Assert.Contains("style=\"overflow:Scroll;\"", Render(pane));

			pane.ScrollBars = ContentOverflow.Visible;
			Assert.DoesNotContain("overflow", Render(pane));
		}
	}
}
