/*
 * Checks the CSS parser on text and on files. Each class rule with a non-empty body becomes one
 * parsed item, in source order, and a repeated class name gives separate items.
 */
using System.IO;
using Infragistics.Web.UI.Framework.AppStyling;
using Xunit;

namespace CSharp.Tests.Part012
{
	public class CssParserTests
	{
		[Fact]
		public void ParsesClassRulesInOrderFromText()
		{
			CSSParser parser = new CSSParser();
			// The expected items: the comment is skipped, "div.igPane" gives the name igPane,
			// ".empty{}" gives nothing, and the second igButton rule stays apart from the first.
			parser.Initialize("/* sheet */\r\n.igButton { color:red; }\r\ndiv.igPane{margin:0}\r\n.empty{}\r\n.igButton{color:blue}");

			ParsedStyleCollection items = parser.ParsedItems;
			Assert.Equal(3, items.Count);
			Assert.Equal("igButton=color:red;", items[0].ToString());
			Assert.Equal("igPane", items[1].Name);
			Assert.Equal("color:blue", items[2].Value);
			Assert.Equal(2, items.SearchForId("igButton").Count);
			Assert.Null(items.SearchForId("empty"));
		}

		[Fact]
		public void LoadsAFileAndIgnoresAMissingOne()
		{
			string path = Path.GetTempFileName();
			try
			{
				File.WriteAllText(path, ".a{color:red}\n.b{color:green}\n");
				CSSParser parser = new CSSParser();
				parser.LoadStyleFile(path);
				// This path names no file, and the test expects the call to add nothing and throw
				// nothing.
				parser.LoadStyleFile(path + ".missing");

				Assert.Equal("a=color:redb=color:green", parser.ToString());
			}
			finally
			{
				File.Delete(path);
			}
		}
	}
}
