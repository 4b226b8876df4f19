/*
 * Parses CSS into classes holding typed style values and checks them. The sheet is then written
 * back with ToString and parsed again to the same values. Further checks cover building a sheet
 * from class names and keeping values the style cannot hold as written.
 */
using System.Drawing;
using System.IO;
using System.Linq;
using System.Web.UI.WebControls;
using Infragistics.Web.AppStyling.CSS;
using Xunit;

namespace CSharp.Tests.Part010
{
	public class StyleSheetTests
	{
		const string Css =
			"/* sample */\n" +
			".igTest_Item\n{\n\tmargin: 5px;\n\tpadding: 1px 2px;\n\tborder: 1px solid #000000;\n\tfont-family: Verdana;\n" +
			"\tbackground-color: #FF0000;\n\tcolor: #FF0000 !important;\n\ttext-align: center;\n}\n" +
			".igTest_Header { margin: 1px 2px 3px 4px; padding-top: 3px !important; text-decoration: line-through; }\n";

		/// <summary>
		/// StyleSheet reads from a file path, so the text goes to a temporary file, which is
		/// deleted once the constructor has returned.
		/// </summary>
		static StyleSheet Load( string css)
		{
			string file = Path.GetTempFileName();
			File.WriteAllText( file, css);
			try { return new StyleSheet( file); }
			finally { File.Delete( file); }
		}

		static void Check( StyleSheet sheet)
		{
			// Classes are keyed by the lower-cased selector; Index follows file order.
			CssClass item = (CssClass)sheet.Classes[".igtest_item"];
			CssClass header = (CssClass)sheet.Classes[".igtest_header"];
			Assert.Equal( new[]{ 0, 1 }, new[]{ item.Index, header.Index });

			CssStyleObject s = item.Style;
			// A single margin value fills all four sides.
			Assert.Equal( new[]{ Unit.Pixel( 5), Unit.Pixel( 5), Unit.Pixel( 5), Unit.Pixel( 5) }, new[]{ s.Margin.Top, s.Margin.Right, s.Margin.Bottom, s.Margin.Left });
			// "1px 2px" gives top and bottom 1px, right and left 2px.
			Assert.Equal( new[]{ Unit.Pixel( 1), Unit.Pixel( 2), Unit.Pixel( 1), Unit.Pixel( 2) }, new[]{ s.Padding.Top, s.Padding.Right, s.Padding.Bottom, s.Padding.Left });
			// The border shorthand is kept whole under the key "".
			Assert.Equal( "1px solid #000000", s.Border[""]);
			Assert.Equal( "Verdana", s.Font["family"]);
			Assert.Equal( "#FF0000", s.Background["color"]);
			Assert.Equal( Color.Red.ToArgb(), s.Color.ToArgb());
			Assert.True( s.ColorImportant);
			Assert.Equal( Infragistics.Web.AppStyling.CSS.TextAlign.Center, s.TextAlign);

			s = header.Style;
			Assert.Equal( new[]{ Unit.Pixel( 1), Unit.Pixel( 2), Unit.Pixel( 3), Unit.Pixel( 4) }, new[]{ s.Margin.Top, s.Margin.Right, s.Margin.Bottom, s.Margin.Left });
			Assert.Equal( Unit.Pixel( 3), s.Padding.Top);
			Assert.True( s.Padding.TopImportant);
			Assert.Equal( TextDecoration.Line_Through, s.TextDecoration);
		}

		[Fact]
		public void ParsedSheetWrittenBackParsesToTheSameValues()
		{
			StyleSheet sheet = Load( Css);
			Check( sheet);
			// Writing the sheet back and parsing it again must give the same values.
			Check( Load( sheet.ToString()));

			// A sheet made from class names, two of them differing in case alone, writes each once.
			string made = new StyleSheet( new[]{ ".igTest_Item", ".igtest_item", ".igTest_Header" }).ToString();
			// The first spelling of the duplicated name is kept.
			Assert.Equal( new[]{ ".igTest_Item", ".igTest_Header" }, made.Split( '\n').Where( l => l.StartsWith( ".")).Select( l => l.Trim()));
		}

		[Fact]
		public void ValuesTheStyleCannotHoldAreKeptAsWritten()
		{
			// Values the typed style cannot represent are written back as they were read.
			string text = Load( ".a { margin: 0 auto; zoom: 1; cursor: url(x.cur); }").ToString();
			Assert.Contains( "margin:0 auto;", text);
			Assert.Contains( "zoom:1;", text);
			Assert.Contains( "cursor:url(x.cur);", text);
		}
	}
}
