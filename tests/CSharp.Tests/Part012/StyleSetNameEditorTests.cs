using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing.Design;
using System.IO;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Xml;
using Infragistics.Web.UI.Framework;
using Infragistics.Web.UI.Framework.Data;
using Examples.StyleSetName;
using Xunit;

namespace CSharp.Tests.Part012
{
	public class StyleSetNameEditorTests
	{
		private class StyledGrid : FlatDataBoundControl
		{
			protected override RendererBase CreateRenderer() { return null; }
		}

		/// <summary>Makes the solution folder with a project folder for each name.</summary>
		private static string MakeSolution(params string[] projectFiles)
		{
			string solution = Path.Combine(Path.GetTempPath(), "part012-" + Guid.NewGuid().ToString("N"));
			foreach (string file in projectFiles)
			{
				Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(solution, file)));
				File.WriteAllText(Path.Combine(solution, file), file.EndsWith("web.config") ? "<?xml version=\"1.0\"?>\n<configuration>\n  <appSettings />\n</configuration>" : "");
			}
			Directory.CreateDirectory(Path.Combine(solution, "Site", "ig_res", "Pink"));
			Directory.CreateDirectory(Path.Combine(solution, "Site", "ig_res", "Blue"));
			return solution;
		}

		private static object Edit(VisualStudioHost host, StyledGrid grid)
		{
			PropertyDescriptor property = TypeDescriptor.GetProperties(grid)["StyleSetName"];
			UITypeEditor editor = (UITypeEditor)property.GetEditor(typeof(UITypeEditor));
			Assert.Equal(UITypeEditorEditStyle.DropDown, editor.GetEditStyle(host));
			object value = editor.EditValue(host, host, property.GetValue(grid));
			property.SetValue(grid, value);
			return value;
		}

		[Fact]
		public void ChosenStyleSetIsSavedOnceIntoTheActiveProjectsWebConfig()
		{
			string solution = MakeSolution("Site/Default.aspx", "Site/web.config", "Other/web.config");
			StyledGrid grid = new StyledGrid();
			VisualStudioHost host = new VisualStudioHost(solution, grid, "Pink", "Site", "Other");

			Edit(host, grid);
			Edit(host, grid);

			Assert.Equal(new[] { "Blue", "Pink", "Blue", "Pink" }, host.Offered);
			Assert.Equal("Pink", grid.StyleSetName);
			XmlDocument config = new XmlDocument();
			config.Load(Path.Combine(solution, "Site", "web.config"));
			Assert.Single(config.SelectNodes("/configuration/configSections/section[@name='infragistics.web']"));
			XmlElement element = (XmlElement)Assert.Single(config.SelectNodes("/configuration/infragistics.web"));
			Assert.Equal("Pink", element.GetAttribute("styleSetName"));
			Assert.Equal("~/ig_res/", element.GetAttribute("styleSetPath"));
			Assert.DoesNotContain("infragistics.web", File.ReadAllText(Path.Combine(solution, "Other", "web.config")));
		}

		[Fact]
		public void NoOtherProjectsWebConfigIsWrittenWhenTheActiveProjectHasNone()
		{
			string solution = MakeSolution("Site/Default.aspx", "Other/web.config");
			StyledGrid grid = new StyledGrid();
			grid.StyleSetPath = "~/ig_res";

			Assert.Equal("Blue", Edit(new VisualStudioHost(solution, grid, "Blue", "Site", "Other"), grid));
			Assert.DoesNotContain("infragistics.web", File.ReadAllText(Path.Combine(solution, "Other", "web.config")));
		}
	}
}
