using System;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.Design;
using System.Xml;
using Infragistics.WebUI.Shared;

namespace Infragistics.WebUI.Design
{
	/// <summary>
	/// The configuration file of the web application that a designed control belongs to.
	/// </summary>
	public class WebConfig
	{
		private ISite site;
		private string fileName;

		public WebConfig(ISite site, Control control, string fileName)
		{
			this.site = site;
			this.fileName = fileName;
		}

		/// <summary>
		/// Makes sure that the file lists the shared assembly under system.web/compilation/assemblies,
		/// so that the pages holding the controls compile against it. Nothing is done when the
		/// application has no such file.
		/// </summary>
		public void EnsureSharedInWebConfig()
		{
			IWebApplication application = this.site == null ? null : this.site.GetService(typeof(IWebApplication)) as IWebApplication;
			IProjectItem item = application == null ? null : application.GetProjectItemFromUrl("~/" + this.fileName);
			if (item == null)
				return;

			XmlDocument document = new XmlDocument();
			document.Load(item.PhysicalPath);
			XmlNode assemblies = document.DocumentElement;
			foreach (string name in new string[] { "system.web", "compilation", "assemblies" })
				assemblies = assemblies[name] ?? assemblies.AppendChild(document.CreateElement(name));

			string shared = typeof(DefaultableBoolean).Assembly.FullName;
			if (assemblies.SelectSingleNode("add[@assembly='" + shared + "']") != null)
				return;

			XmlElement add = document.CreateElement("add");
			add.SetAttribute("assembly", shared);
			assemblies.AppendChild(add);
			document.Save(item.PhysicalPath);
		}
	}
}
