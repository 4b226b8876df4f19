/*
 * Builds a throwaway ASP.NET application in a temporary directory and runs one page request in a
 * separate application domain. The directory gets a bin folder holding the test assembly and the
 * AppStylingManager assembly, a web.config with the infragistics.web section, and one page. The
 * page writes AppStylingManager.Settings values joined by "|". A single string comparison
 * therefore checks the parsed settings, URL resolution and that Settings returns the same instance
 * twice.
 */
using System;
using System.IO;
using System.Web;
using System.Web.Hosting;
using Infragistics.WebUI.Shared.AppStyling;
using Xunit;

namespace CSharp.Tests.Part006
{
	public class AppStylingManagerTests
	{
		/// <summary>
		/// SingleTagSectionHandler reads the tag's attributes as a flat key/value set.
		/// enableAppStyling is written "TRUE" and reads back as True. styleSetPath "~/themes" reads
		/// back with a trailing slash added.
		/// </summary>
		const string WebConfig =
			"<configuration><configSections><section name=\"infragistics.web\" type=\"System.Configuration.SingleTagSectionHandler, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089\"/></configSections>" +
			"<infragistics.web styleSetName=\"Pink\" styleSetPath=\"~/themes\" enableAppStyling=\"TRUE\"/></configuration>";

		/// <summary>
		/// Output fields in order: EnableAppStyling, StyleSetName, StyleSetPath, ResolveUrlPath of
		/// "~/themes/a.css" (expected "themes/a.css" for a page at the application root), and
		/// whether two reads of Settings are the same object.
		/// </summary>
		const string Page =
			"<%@ Page Language=\"C#\" %><%@ Import Namespace=\"Infragistics.WebUI.Shared.AppStyling\" %>" +
			"<% AppStylingManager m = AppStylingManager.Settings; Response.Write(m.EnableAppStyling + \"|\" + m.StyleSetName + \"|\" + m.StyleSetPath + \"|\" + " +
			"m.ResolveUrlPath(\"~/themes/a.css\", this) + \"|\" + ReferenceEquals(m, AppStylingManager.Settings)); %>";

		/// <summary>Runs one request of the test application in its own application domain.</summary>
		public sealed class Host : MarshalByRefObject
		{
			/// <summary>
			/// Runs inside the hosted domain. Because Host derives from MarshalByRefObject, callers
			/// hold a proxy and only the returned string crosses back.
			/// </summary>
			public string Get(string page)
			{
				var output = new StringWriter();
				// The empty string is the query; the response body is written into output.
				HttpRuntime.ProcessRequest(new SimpleWorkerRequest(page, "", output));
				return output.ToString();
			}
		}

		[Fact]
		public void SettingsComeFromWebConfigDuringARequest()
		{
			// The "N" Guid format gives 32 hex digits without hyphens, so each run gets its own
			// folder.
			string dir = Path.Combine(Path.GetTempPath(), "part006-" + Guid.NewGuid().ToString("N"));
			Directory.CreateDirectory(Path.Combine(dir, "bin"));
			// The hosted domain loads from the application's bin folder. Host must be loadable
			// there for CreateApplicationHost, and the page imports the AppStylingManager
			// namespace.
			foreach (Type type in new[] { typeof(Host), typeof(AppStylingManager) })
				File.Copy(type.Assembly.Location, Path.Combine(dir, "bin", Path.GetFileName(type.Assembly.Location)));
			File.WriteAllText(Path.Combine(dir, "web.config"), WebConfig);
			File.WriteAllText(Path.Combine(dir, "s2.aspx"), Page);

			// Maps the virtual path "/app" onto dir and returns a proxy to a Host created in the
			// new domain.
			var host = (Host)ApplicationHost.CreateApplicationHost(typeof(Host), "/app", dir);
			Assert.Equal("True|Pink|~/themes/|themes/a.css|True", host.Get("s2.aspx"));
			Directory.Delete(dir, true);
		}
	}
}
