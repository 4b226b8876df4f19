using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing.Design;
using System.IO;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Xml;
using Infragistics.Web.UI.Framework;
using Infragistics.Web.UI.Framework.Data;
using Xunit;

namespace CSharp.Tests.Part012
{
	public class StyleSetNameEditorTests
	{
		private class StyledGrid : FlatDataBoundControl
		{
			protected override RendererBase CreateRenderer() { return null; }
		}

		/// <summary>
		/// Visual Studio's part: a DTE whose solution holds the given projects, each in its own
		/// folder, the first holding the active page, and the property grid, whose drop-down
		/// picks one entry of the list.
		/// </summary>
		private sealed class VisualStudioHost : ITypeDescriptorContext, IWindowsFormsEditorService
		{
			/// <summary>An EnvDTE object answering the members it is given, by name.</summary>
			private sealed class Dte : RealProxy
			{
				private readonly Dictionary<string, Func<object[], object>> members;

				private Dte(Type type, Dictionary<string, Func<object[], object>> members) : base(type) { this.members = members; }

				internal static T Of<T>(Dictionary<string, Func<object[], object>> members) { return (T)new Dte(typeof(T), members).GetTransparentProxy(); }

				public override IMessage Invoke(IMessage message)
				{
					IMethodCallMessage call = (IMethodCallMessage)message;
					return new ReturnMessage(members[call.MethodName](call.Args), null, 0, call.LogicalCallContext, call);
				}
			}

			private readonly EnvDTE.DTE dte;
			private readonly object instance;
			private readonly string pick;
			internal readonly List<string> Offered = new List<string>();

			internal VisualStudioHost(string solutionFolder, object instance, string pick, params string[] projectNames)
			{
				this.instance = instance;
				this.pick = pick;
				List<EnvDTE.Project> projects = new List<EnvDTE.Project>();
				EnvDTE.ProjectItem page = null;
				foreach (string name in projectNames)
				{
					string folder = Path.Combine(solutionFolder, name);
					EnvDTE.Project project = null;
					List<EnvDTE.ProjectItem> items = new List<EnvDTE.ProjectItem>();
					foreach (string file in Directory.GetFiles(folder))
						items.Add(Dte.Of<EnvDTE.ProjectItem>(new Dictionary<string, Func<object[], object>> {
							{ "get_Name", a => Path.GetFileName(file) }, { "get_FileNames", a => file }, { "get_ContainingProject", a => project } }));
					EnvDTE.ProjectItems projectItems = Dte.Of<EnvDTE.ProjectItems>(new Dictionary<string, Func<object[], object>> { { "GetEnumerator", a => items.GetEnumerator() } });
					string projectFile = Path.Combine(folder, name + ".csproj");
					project = Dte.Of<EnvDTE.Project>(new Dictionary<string, Func<object[], object>> {
						{ "get_Name", a => name }, { "get_FileName", a => projectFile }, { "get_FullName", a => projectFile }, { "get_ProjectItems", a => projectItems } });
					projects.Add(project);
					if (page == null)
						page = items.Find(item => item.Name == "Default.aspx");
				}
				EnvDTE.Document document = Dte.Of<EnvDTE.Document>(new Dictionary<string, Func<object[], object>> {
					{ "get_FullName", a => page.get_FileNames(0) }, { "get_ProjectItem", a => page } });
				EnvDTE.Projects solutionProjects = Dte.Of<EnvDTE.Projects>(new Dictionary<string, Func<object[], object>> { { "GetEnumerator", a => projects.GetEnumerator() } });
				EnvDTE.Solution solution = Dte.Of<EnvDTE.Solution>(new Dictionary<string, Func<object[], object>> { { "get_Projects", a => solutionProjects } });
				dte = Dte.Of<EnvDTE.DTE>(new Dictionary<string, Func<object[], object>> { { "get_ActiveDocument", a => document }, { "get_Solution", a => solution } });
			}

			public object GetService(Type serviceType)
			{
				if (serviceType == typeof(EnvDTE.DTE))
					return dte;
				return serviceType == typeof(IWindowsFormsEditorService) ? this : null;
			}

			public void DropDownControl(Control control)
			{
				ListBox list = (ListBox)control;
				foreach (string item in list.Items)
					Offered.Add(item);
				list.SelectedItem = pick;
			}

			public void CloseDropDown() { }
			public DialogResult ShowDialog(Form dialog) { return dialog.ShowDialog(); }
			public IContainer Container { get { return null; } }
			public object Instance { get { return instance; } }
			public PropertyDescriptor PropertyDescriptor { get { return null; } }
			public bool OnComponentChanging() { return true; }
			public void OnComponentChanged() { }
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
