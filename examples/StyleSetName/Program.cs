using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.IO;
using Infragistics.Web.UI.ListControls;

namespace Examples.StyleSetName
{
	/// <summary>
	/// Makes a solution with one web project (a page, a web.config and the style sets Blue and
	/// Pink under ~/ig_res), edits an image viewer's StyleSetName through its editor, picking the
	/// set named on the command line (Pink by default), and prints the project's web.config.
	/// </summary>
	internal static class Program
	{
		private static void Main(string[] args)
		{
			string site = Path.Combine(Path.GetTempPath(), "stylesetname-" + Guid.NewGuid().ToString("N"), "Site");
			Directory.CreateDirectory(Path.Combine(site, "ig_res", "Blue"));
			Directory.CreateDirectory(Path.Combine(site, "ig_res", "Pink"));
			File.WriteAllText(Path.Combine(site, "Default.aspx"), "");
			File.WriteAllText(Path.Combine(site, "web.config"), "<?xml version=\"1.0\"?>\n<configuration>\n  <appSettings />\n</configuration>");

			WebImageViewer viewer = new WebImageViewer();
			VisualStudioHost host = new VisualStudioHost(Path.GetDirectoryName(site), viewer, args.Length > 0 ? args[0] : "Pink", "Site");
			PropertyDescriptor property = TypeDescriptor.GetProperties(viewer)["StyleSetName"];
			UITypeEditor editor = (UITypeEditor)property.GetEditor(typeof(UITypeEditor));
			property.SetValue(viewer, editor.EditValue(host, host, property.GetValue(viewer)));

			Console.WriteLine("Offered: " + string.Join(", ", host.Offered) + "; StyleSetName: " + viewer.StyleSetName);
			Console.WriteLine(File.ReadAllText(Path.Combine(site, "web.config")));
		}
	}
}
