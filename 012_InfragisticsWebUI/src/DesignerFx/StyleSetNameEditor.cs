using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.IO;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using EnvDTE;
using Infragistics.Web.UI.Framework.AppStyling;

namespace Infragistics.Web.UI.DesignerFx
{
	/// <summary>
	/// Type editor of a control's StyleSetName. It drops down the style sets (the folders) found
	/// under the control's style set path in the project of the active document, and saves the
	/// chosen name and that path into the project's web.config.
	/// </summary>
	public class StyleSetNameEditor : UITypeEditor
	{
		/// <summary>
		/// Kept in a field so the list click handler can close the drop-down that EditValue opened.
		/// </summary>
		private IWindowsFormsEditorService edSvc;

		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			if (context != null && context.Instance != null)
				return UITypeEditorEditStyle.DropDown;
			return base.GetEditStyle(context);
		}

		/// <summary>
		/// Without an instance, the editor service or Visual Studio's DTE, or when nothing is
		/// chosen, the value is returned unchanged and nothing is saved.
		/// </summary>
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			if (context == null || context.Instance == null || provider == null)
				return value;

			this.edSvc = provider.GetService(typeof(IWindowsFormsEditorService)) as IWindowsFormsEditorService;
			DTE dte = provider.GetService(typeof(DTE)) as DTE;
			if (this.edSvc == null || dte == null || dte.ActiveDocument == null)
				return value;

			// An empty path on the control means the manager's default path.
			PropertyDescriptor pathProperty = TypeDescriptor.GetProperties(context.Instance)["StyleSetPath"];
			string styleSetPath = pathProperty == null ? null : pathProperty.GetValue(context.Instance) as string;
			if (styleSetPath == null || styleSetPath.Length == 0)
				styleSetPath = new AppStylingManagerDesign(null).StyleSetPath;

			// The application root ("~") is the folder of the project: its project file's folder,
			// or the folder itself for a web site.
			string root = Path.GetDirectoryName(dte.ActiveDocument.ProjectItem.ContainingProject.FullName);
			string folder = Path.Combine(root, styleSetPath.TrimStart('~', '/', '\\').Replace('\\', '/'));

			ListBox list = new ListBox();
			list.BorderStyle = BorderStyle.None;
			list.IntegralHeight = false;
			if (Directory.Exists(folder))
			{
				string[] styleSets = Directory.GetDirectories(folder);
				Array.Sort(styleSets, StringComparer.OrdinalIgnoreCase);
				foreach (string styleSet in styleSets)
					list.Items.Add(Path.GetFileName(styleSet));
			}
			list.Click += new EventHandler(this.OnListClick);

			// Blocks until the drop-down closes.
			this.edSvc.DropDownControl(list);

			string styleSetName = list.SelectedItem as string;
			if (styleSetName == null)
				return value;

			new SaveConfigSettings().SaveConfig(dte, styleSetName, styleSetPath);
			return styleSetName;
		}

		private void OnListClick(object sender, EventArgs e)
		{
			if (this.edSvc != null)
				this.edSvc.CloseDropDown();
		}
	}
}
