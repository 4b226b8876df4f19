using System;
using System.Collections;
using System.Text;
using System.Xml;
using EnvDTE;

namespace Infragistics.Web.UI.Framework.AppStyling
{
	/// <summary>
	/// Design-time helper that records the chosen style set in the web.config of the project that
	/// owns the active document. ProjectList is rebuilt on each SaveConfig call.
	/// </summary>
	internal class SaveConfigSettings
	{
		internal System.Collections.ArrayList ProjectList = new System.Collections.ArrayList();
		private XmlDocument xmlDoc;
		private EnvDTE.DTE applicationObject;

		public SaveConfigSettings()
		{
		}

        /// <summary>
        /// Writes the style set name and path into the web.config of the active project.
        /// </summary>
        ///<param name="appObject">Object that references the instantiating process.</param>
        ///<param name="styleSetName">Name of the StyleFile file (.igStyle)</param>
        ///<param name="styleSetPath">Full path for the file (.igStyle), including the file name and the extension.</param>
        public void SaveConfig(object appObject, string styleSetName, string styleSetPath)
		{
			// Any object that is not an EnvDTE.DTE makes the call do nothing.
			applicationObject = appObject as EnvDTE.DTE;

			if (applicationObject == null || applicationObject.ActiveDocument == null)
			{
				return;
			}

			getConfigFilePaths(applicationObject.ActiveDocument.FullName);
			int i = 0;
			ProjectItem activeProjectDetail = null;

			if (ProjectList.Count > 0)
			{
                // Takes the first entry marked Active. If none is marked, nothing is written.
                for (i = 0; i < ProjectList.Count; i++)
				{
					if (((ProjectItem) ProjectList[i]).Active == true)
					{
						activeProjectDetail = (ProjectItem) ProjectList[i];
                        break;
					}
				}
			}
			else
			{
                return;
			}

			if (activeProjectDetail == null)
			{
                return;
			}

			string configPath = activeProjectDetail.ConfigPath;

			// A web.config that cannot be read or parsed is left as it is.
			if (LoadConfig(configPath) == false || xmlDoc == null)
			{
				return;
			}

		    // The section must be declared under configSections before the infragistics.web
		    // element is used, or the configuration system rejects the file.
		    updateConfigSections(xmlDoc);
            
			XmlNode infragisticsNode = xmlDoc.SelectSingleNode("//infragistics.web");

			if (infragisticsNode == null)
			{
				// create new node
				XmlNode rootNode = xmlDoc.SelectSingleNode("//configuration");
				XmlNode configSections = xmlDoc.SelectSingleNode("//configSections");

				// Placing the new element after configSections keeps configSections as the first
				// child of configuration, which the configuration system requires. The element is
				// created without a namespace.
				infragisticsNode = rootNode.InsertAfter(xmlDoc.CreateElement("", "infragistics.web", ""), configSections);
			}

            XmlAttribute attribute = infragisticsNode.Attributes["styleSetName"];

            if(attribute == null)
                attribute = infragisticsNode.Attributes.Append(xmlDoc.CreateAttribute("","styleSetName",""));

            // A null styleSetName leaves any existing value in place. A null styleSetPath is
            // written anyway.
            if (attribute != null && styleSetName != null)
            {
                attribute.Value = styleSetName;
            }

            attribute = infragisticsNode.Attributes["styleSetPath"];

			if (attribute == null)
				attribute = infragisticsNode.Attributes.Append(xmlDoc.CreateAttribute("","styleSetPath",""));

			if ( attribute != null )
			{
                attribute.Value = styleSetPath;
			}

			XmlTextWriter tw = null;

			try
			{
				// Overwrites the file in place as indented UTF-8. Write errors reach the caller.
				tw = new XmlTextWriter(configPath, System.Text.Encoding.UTF8);
				tw.Formatting = Formatting.Indented;
				xmlDoc.WriteTo(tw);
				// Close is called again in finally. A second Close on XmlTextWriter has no further
				// effect.
				tw.Close();
			}
			catch (Exception)
			{
				throw;
			}
			finally
			{
				if (tw != null)
				{
					tw.Close();
					tw = null;
				}
			}
		}

		/// <summary>
		/// Loads the file into xmlDoc. Returns false on any read or parse error. xmlDoc may then be
		/// a new, empty document.
		/// </summary>
		public bool LoadConfig(string uri)
		{
			XmlTextReader tr = null;
			bool returnValue = true;

			try
			{
				tr = new XmlTextReader(uri);
				// Turning off the resolver stops DTDs and external entities from being fetched
				// while the file is read.
				tr.XmlResolver = null;
				// All whitespace is kept so the rewritten file stays close to its original layout.
				tr.WhitespaceHandling = WhitespaceHandling.All;
				xmlDoc = new XmlDocument();
				xmlDoc.Load(tr);
				tr.Close();
			}
			catch (Exception)
			{
				returnValue = false;
			}
			finally
			{
				if (tr != null)
				{
					tr.Close();
					tr = null;
				}
			}

			try
			{
				XmlNode infragisticsNode = xmlDoc.SelectSingleNode("//infragistics.web");
			}
			catch (Exception)
			{				
			}

			return returnValue;
		}

		/// <summary>
		/// Makes sure configuration/configSections exists and contains a section named
		/// infragistics.web. A document with no configuration element is left unchanged.
		/// </summary>
		private void updateConfigSections(XmlDocument xmlDoc)
		{
			bool hasConfigSections = false;
			bool hasSection = false;
			XmlNode config = this.xmlDoc.SelectSingleNode("//configuration");
			if (config != null)
			{
				XmlNode configSections = this.xmlDoc.SelectSingleNode("//configuration/configSections");
				XmlNodeList sectionNodes = xmlDoc.SelectNodes("//configuration/configSections/section");
				if ((configSections != null) && (sectionNodes != null))
				{
                    hasConfigSections = true;
                }

                if (sectionNodes != null && sectionNodes.Count > 0)
                {
                    foreach (XmlNode sectionNode in sectionNodes)
                    {
                        // Throws if a section element has no name attribute.
                        if (sectionNode.Attributes["name"].Value == "infragistics.web")
                        {
                            hasSection = true;
                        }
                    }
                }

				// configSections is created as the first child of configuration, because the
				// configuration system requires it there.
				if (!hasConfigSections)
				{
                XmlNode firstChild = config.FirstChild;
                configSections = config.InsertBefore(xmlDoc.CreateElement("", "configSections", ""), firstChild);
				}

				if (!hasSection)
				{
					XmlNode section = configSections.AppendChild(xmlDoc.CreateElement("", "section", ""));
					XmlAttribute attribute = section.Attributes.Append(xmlDoc.CreateAttribute("", "name", ""));
					attribute.Value = "infragistics.web";
					attribute = section.Attributes.Append(xmlDoc.CreateAttribute("", "type", ""));
					// SingleTagSectionHandler reads the element's attributes as name/value pairs,
					// which matches the styleSetName and styleSetPath attributes written by
					// SaveConfig.
					attribute.Value = "System.Configuration.SingleTagSectionHandler,System, Version=1.0.3300.0, Culture=neutral, PublicKeyToken=b77a5c561934e089";
				}
			}
		}

		/// <summary>
		/// Collects one ProjectItem per web.config found among the top-level items of each solution
		/// project. Active is set when the project contains the active document, or an item's first
		/// file name matches activeDocument, ignoring case.
		/// </summary>
		private void getConfigFilePaths(string activeDocument)
		{
			ProjectItem item = null;

			string itemName;
			string projectPath;
			int position;

			ProjectList.Clear();

			foreach (EnvDTE.Project project in applicationObject.Solution.Projects)
			{
				// Each project gets its own holder, so its Active flag stays with it.
				item = new ProjectItem(null, null, null);
				// A document in a sub-folder is no top-level item: the project that contains it is marked.
				if (applicationObject.ActiveDocument.ProjectItem != null && applicationObject.ActiveDocument.ProjectItem.ContainingProject == project)
				{
					item.Active = true;
				}
				foreach (EnvDTE.ProjectItem projectItem in project.ProjectItems)
				{
					// Items whose file names cannot be read are skipped for the Active test, but
					// still reach the web.config test.
					try
					{
						itemName = projectItem.Name;
						if (itemName != null)
						{
							if (projectItem.get_FileNames(0).ToLower() == activeDocument.ToLower())
							{
								item.Active = true;
							}
						}
					}
					catch
					{
					}

					if (projectItem.Name.ToLower() == "web.config")
					{
						item.ConfigPath = projectItem.get_FileNames(0);

						projectPath = project.FileName;
						position = -1;
						// Keeps the folder of the project file. The "> 0" test leaves a path with
						// no backslash, or one that starts with a backslash, unchanged.
						if ((position = projectPath.LastIndexOf('\\')) > 0)
						{
							projectPath = projectPath.Substring(0, position);
						}

						item.ProjectName = project.Name;
						item.ProjectPath = projectPath;


						ProjectList.Add(item);
					}
				}
			}
		}
	}

	/// <summary>
	/// Holds the web.config location and project identity gathered by getConfigFilePaths.
	/// </summary>
	internal class ProjectItem
	{
		private bool active = false;
		private string projectName = "";
		private string projectPath = "";
		private string configPath = "";

		internal ProjectItem(string projectName, string projectPath, string configPath)
		{
			this.projectName = projectName;
			this.projectPath = projectPath;
			this.configPath = configPath;
		}

		internal string ProjectName
		{ 
			get { return projectName; }
			set { projectName = value; }
		}

		internal string ProjectPath
		{
			get { return projectPath; }
			set { projectPath = value; }
		}

		internal string ConfigPath
		{
			get { return configPath; }
			set { configPath = value; }
		}

		internal bool Active
		{
			get { return active; }
			set { active = value; }
		}

		public override string ToString()
		{
			return ProjectName;
		}
	}

}
