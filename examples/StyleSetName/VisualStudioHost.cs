// Visual Studio's part for the style set name editor of part 012 (its host is not rebuilt here):
// a DTE whose solution holds the given projects and the active page, and the property grid
// whose drop-down picks one entry. The example and the editor's test use it.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Examples.StyleSetName
{
	/// <summary>
	/// Each project is a folder of the solution folder; the first one's Default.aspx is the
	/// active document.
	/// </summary>
	public sealed class VisualStudioHost : ITypeDescriptorContext, IWindowsFormsEditorService
	{
		/// <summary>An EnvDTE object answering the members it is given, by name.</summary>
		private sealed class Dte : RealProxy
		{
			/// <summary>
			/// Keys are method names as the proxy sees them, so a property read arrives as
			/// "get_Name". A call whose name is not a key throws KeyNotFoundException from the
			/// dictionary.
			/// </summary>
			private readonly Dictionary<string, Func<object[], object>> members;

			private Dte(Type type, Dictionary<string, Func<object[], object>> members) : base(type) { this.members = members; }

			/// <summary>
			/// Every call on the returned object, typed as the interface T, goes to Invoke.
			/// </summary>
			internal static T Of<T>(Dictionary<string, Func<object[], object>> members) { return (T)new Dte(typeof(T), members).GetTransparentProxy(); }

			public override IMessage Invoke(IMessage message)
			{
				IMethodCallMessage call = (IMethodCallMessage)message;
				// The ReturnMessage carries only a return value, with no out arguments, hence null
				// and 0.
				return new ReturnMessage(members[call.MethodName](call.Args), null, 0, call.LogicalCallContext, call);
			}
		}

		private readonly EnvDTE.DTE dte;
		private readonly object instance;
		private readonly string pick;
		/// <summary>
		/// The entries the editor's drop-down listed, in the order it listed them, as recorded by
		/// DropDownControl.
		/// </summary>
		public readonly List<string> Offered = new List<string>();

		public VisualStudioHost(string solutionFolder, object instance, string pick, params string[] projectNames)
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
				// Each file directly in the project folder becomes one item. Its ContainingProject
				// reads the loop's own project variable when called, so it sees the project
				// assigned just below.
				foreach (string file in Directory.GetFiles(folder))
					items.Add(Dte.Of<EnvDTE.ProjectItem>(new Dictionary<string, Func<object[], object>> {
						{ "get_Name", a => Path.GetFileName(file) }, { "get_FileNames", a => file }, { "get_ContainingProject", a => project } }));
				EnvDTE.ProjectItems projectItems = Dte.Of<EnvDTE.ProjectItems>(new Dictionary<string, Func<object[], object>> { { "GetEnumerator", a => items.GetEnumerator() } });
				string projectFile = Path.Combine(folder, name + ".csproj");
				project = Dte.Of<EnvDTE.Project>(new Dictionary<string, Func<object[], object>> {
					{ "get_Name", a => name }, { "get_FileName", a => projectFile }, { "get_FullName", a => projectFile }, { "get_ProjectItems", a => projectItems } });
				projects.Add(project);
				// The active page is the Default.aspx of the first project that has one. If no
				// project has one, page stays null and reading the document's FullName throws.
				if (page == null)
					page = items.Find(item => item.Name == "Default.aspx");
			}
			// The index passed to get_FileNames is ignored by the item, which always answers with
			// the file's full path.
			EnvDTE.Document document = Dte.Of<EnvDTE.Document>(new Dictionary<string, Func<object[], object>> {
				{ "get_FullName", a => page.get_FileNames(0) }, { "get_ProjectItem", a => page } });
			EnvDTE.Projects solutionProjects = Dte.Of<EnvDTE.Projects>(new Dictionary<string, Func<object[], object>> { { "GetEnumerator", a => projects.GetEnumerator() } });
			EnvDTE.Solution solution = Dte.Of<EnvDTE.Solution>(new Dictionary<string, Func<object[], object>> { { "get_Projects", a => solutionProjects } });
			dte = Dte.Of<EnvDTE.DTE>(new Dictionary<string, Func<object[], object>> { { "get_ActiveDocument", a => document }, { "get_Solution", a => solution } });
		}

		/// <summary>
		/// Only the DTE and the editor service are offered, and any other service gives null.
		/// </summary>
		public object GetService(Type serviceType)
		{
			if (serviceType == typeof(EnvDTE.DTE))
				return dte;
			return serviceType == typeof(IWindowsFormsEditorService) ? this : null;
		}

		/// <summary>
		/// The list is not shown. Its entries are recorded, and pick is selected as if the user had
		/// chosen it, so the editor reads that selection.
		/// </summary>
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
		/// <summary>
		/// Returning true lets the editor's change go ahead.
		/// </summary>
		public bool OnComponentChanging() { return true; }
		public void OnComponentChanged() { }
	}
}
