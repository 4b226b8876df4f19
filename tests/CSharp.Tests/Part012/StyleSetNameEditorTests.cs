/*
 * Checks the StyleSetName drop-down editor of data-bound controls in a designer host. MakeSolution
 * builds a temporary solution folder, VisualStudioHost stands for the designer and records the
 * style sets it offers, and Edit runs the editor as a property grid would and stores the chosen
 * value. The tests expect the choice to be written once into the web.config of the active
 * document's project. They also expect other projects' configs to stay unchanged, and a missing or
 * unreadable config to go unwritten.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.IO;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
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
			/// <summary>
			/// No renderer is made; only the StyleSetName property and its editor are used.
			/// </summary>
			protected override RendererBase CreateRenderer() { return null; }
		}

		/// <summary>The host's DTE, whose active document is read as a page in a sub-folder of its project.</summary>
		private sealed class SubFolderPage : RealProxy
		{
			private readonly object target;
			private readonly bool document;

			internal SubFolderPage(Type type, object target) : base(type) { this.target = target; document = type == typeof(EnvDTE.Document); }

			public override IMessage Invoke(IMessage message)
			{
				IMethodCallMessage call = (IMethodCallMessage)message;
				// The wrapped object is called by reflection first, and then only the two results
				// of interest are replaced.
				object result = call.MethodBase.Invoke(target, call.Args);
				if (call.MethodName == "get_ActiveDocument")
					result = new SubFolderPage(typeof(EnvDTE.Document), result).GetTransparentProxy();
				else if (document && call.MethodName == "get_FullName")
					result = Path.Combine(Path.GetDirectoryName((string)result), "Pages", Path.GetFileName((string)result));
				// The result, replaced or not, goes back through the transparent proxy with no out
				// arguments.
				return new ReturnMessage(result, null, 0, call.LogicalCallContext, call);
			}
		}

		/// <summary>Makes the solution folder with a project folder for each name.</summary>
		private static string MakeSolution(params string[] projectFiles)
		{
			string solution = Path.Combine(Path.GetTempPath(), "part012-" + Guid.NewGuid().ToString("N"));
			foreach (string file in projectFiles)
			{
				Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(solution, file)));
				// Each web.config gets a minimal configuration with an empty appSettings; every
				// other file is empty.
				File.WriteAllText(Path.Combine(solution, file), file.EndsWith("web.config") ? "<?xml version=\"1.0\"?>\n<configuration>\n  <appSettings />\n</configuration>" : "");
			}
			// Pink and Blue under Site/ig_res are the style-set folders the editor can offer.
			Directory.CreateDirectory(Path.Combine(solution, "Site", "ig_res", "Pink"));
			Directory.CreateDirectory(Path.Combine(solution, "Site", "ig_res", "Blue"));
			return solution;
		}

		private static object Edit(VisualStudioHost host, StyledGrid grid, IServiceProvider provider = null)
		{
			PropertyDescriptor property = TypeDescriptor.GetProperties(grid)["StyleSetName"];
			UITypeEditor editor = (UITypeEditor)property.GetEditor(typeof(UITypeEditor));
			// The editor must report DropDown for this host before EditValue is called.
			Assert.Equal(UITypeEditorEditStyle.DropDown, editor.GetEditStyle(host));
			// The host is also the service provider unless a test passes one, which lets a test
			// replace the DTE service.
			object value = editor.EditValue(host, provider ?? host, property.GetValue(grid));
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

			// Each of the two edits offers the same two sets, Blue and then Pink.
			Assert.Equal(new[] { "Blue", "Pink", "Blue", "Pink" }, host.Offered);
			Assert.Equal("Pink", grid.StyleSetName);
			XmlDocument config = new XmlDocument();
			config.Load(Path.Combine(solution, "Site", "web.config"));
			// After the second edit there is still one section declaration and one
			// infragistics.web element.
			Assert.Single(config.SelectNodes("/configuration/configSections/section[@name='infragistics.web']"));
			XmlElement element = (XmlElement)Assert.Single(config.SelectNodes("/configuration/infragistics.web"));
			Assert.Equal("Pink", element.GetAttribute("styleSetName"));
			// The control sets no StyleSetPath in this test, and the written path is "~/ig_res/".
			Assert.Equal("~/ig_res/", element.GetAttribute("styleSetPath"));
			Assert.DoesNotContain("infragistics.web", File.ReadAllText(Path.Combine(solution, "Other", "web.config")));
		}

		[Fact]
		public void OnlyAReadableWebConfigOfTheActiveDocumentsProjectIsWritten()
		{
			string solution = MakeSolution("Site/Default.aspx", "Other/web.config");
			StyledGrid grid = new StyledGrid();
			grid.StyleSetPath = "~/ig_res";

			// Site has no web.config here: the chosen value still comes back, nothing is created,
			// and Other's config stays unchanged.
			Assert.Equal("Blue", Edit(new VisualStudioHost(solution, grid, "Blue", "Site", "Other"), grid));
			Assert.DoesNotContain("infragistics.web", File.ReadAllText(Path.Combine(solution, "Other", "web.config")));

			string siteConfig = Path.Combine(solution, "Site", "web.config");
			// Malformed XML: the edit still returns the value and leaves the file exactly as it
			// was.
			File.WriteAllText(siteConfig, "<configuration>");
			Assert.Equal("Blue", Edit(new VisualStudioHost(solution, grid, "Blue", "Site", "Other"), grid));
			Assert.Equal("<configuration>", File.ReadAllText(siteConfig));

			File.WriteAllText(siteConfig, "<configuration />");
			VisualStudioHost host = new VisualStudioHost(solution, grid, "Pink", "Site", "Other");
			ServiceContainer services = new ServiceContainer(host);
			// With the active document seen in Site/Pages, the config at Site's project folder is
			// still the one expected to be written.
			services.AddService(typeof(EnvDTE.DTE), new SubFolderPage(typeof(EnvDTE.DTE), host.GetService(typeof(EnvDTE.DTE))).GetTransparentProxy());
			Assert.Equal("Pink", Edit(host, grid, services));
			Assert.Contains("styleSetName=\"Pink\"", File.ReadAllText(siteConfig));
			Assert.DoesNotContain("infragistics.web", File.ReadAllText(Path.Combine(solution, "Other", "web.config")));
		}
	}
}
