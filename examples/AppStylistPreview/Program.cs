// The app stylist's main window, which loads the previews of part 009, is not among the parts.
// This program does that window's part for each preview and no more: it puts the provider's
// controls on a form in a page, renders the page in an ASP.NET application run in this process,
// and shows the provider's canvas options; when an option changes, the page is rendered again.
using System;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.Hosting;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using CheckBox = System.Windows.Forms.CheckBox;
using UserControl = System.Windows.Forms.UserControl;
using Infragistics.Web.UI;

namespace AppStylistPreview
{
	internal static class Program
	{
		private static readonly string[] Providers =
		{
			"Infragistics.Web.AppStylist.WebDataGrid",
			"Infragistics.Web.AppStylist.Preview.WebDataTree",
			"Infragistics.Web.AppStylist.Preview.WebSlider"
		};

		/// <summary>
		/// The app styling of the previews: on, with the Default style set under ~/ig_res.
		/// </summary>
		private const string WebConfig =
			"<configuration><configSections><section name=\"infragistics.web\" type=\"System.Configuration.SingleTagSectionHandler, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089\"/></configSections>" +
			"<infragistics.web enableAppStyling=\"true\" styleSetName=\"Default\"/></configuration>";

		/// <summary>
		/// The pages are written to the folder given, or to appstylist-preview in the temporary
		/// folder.
		/// </summary>
		private static void Main(string[] args)
		{
			string output = Path.GetFullPath(args.Length > 0 ? args[0] : Path.Combine(Path.GetTempPath(), "appstylist-preview"));
			Directory.CreateDirectory(output);

			// The web application's folder holds this program and the parts in its bin folder.
			string site = Path.Combine(Path.GetTempPath(), "appstylist-site-" + Guid.NewGuid().ToString("N"));
			Directory.CreateDirectory(Path.Combine(site, "bin"));
			try
			{
				foreach (string file in Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory).Where(f => f.EndsWith(".dll") || f.EndsWith(".exe")))
					File.Copy(file, Path.Combine(site, "bin", Path.GetFileName(file)));
				File.WriteAllText(Path.Combine(site, "web.config"), WebConfig);

				PreviewHost host = (PreviewHost)ApplicationHost.CreateApplicationHost(typeof(PreviewHost), "/", site);
				foreach (string provider in Providers)
					Console.Write(host.Show(provider, output));
			}
			finally
			{
				Directory.Delete(site, true);
			}
		}
	}

	/// <summary>
	/// Runs in the web application's domain.
	/// </summary>
	public sealed class PreviewHost : MarshalByRefObject
	{
		public string Show(string providerType, string output)
		{
			ISupportAppStylist provider = (ISupportAppStylist)Activator.CreateInstance(Type.GetType(providerType + ", Web.AppStylist", true));
			StringBuilder report = new StringBuilder();
			report.AppendFormat("{0}: style info {1} ({2}), controls {3}\n", provider.CategoryName, provider.StyleInfo.StyleInfoName,
				provider.StyleInfo.CssFileName, string.Join(", ", provider.ControlTypes.Select(type => type.FullName)));
			string page = Path.Combine(output, provider.CategoryName + ".html");
			report.Append(Render(provider, page));

			UserControl options = provider.CanvasOptions;
			if (options == null)
			{
				report.Append("  canvas options: none\n");
				return report.ToString();
			}

			CheckBox[] boxes = options.Controls.OfType<CheckBox>().OrderBy(box => box.TabIndex).ToArray();
			report.AppendFormat("  canvas options: {0}: {1}\n", options.GetType().Name,
				string.Join(", ", boxes.Select(box => (box.Checked ? "[x] " : "[ ] ") + box.Text)));

			// As the main window does, the page is rendered again when the options change.
			EventDescriptor valueChanged = TypeDescriptor.GetEvents(options)["ValueChanged"];
			valueChanged.AddEventHandler(options, new EventHandler(delegate
			{
				report.Append("  ValueChanged, page rendered again:\n").Append(Render(provider, Path.Combine(output, provider.CategoryName + "-changed.html")));
			}));
			report.AppendFormat("  {0} unchecked\n", boxes[0].Text);
			boxes[0].Checked = false;
			return report.ToString();
		}

		/// <summary>
		/// Renders a page whose form holds the provider's controls, writes it to the file, and
		/// tells what it holds.
		/// </summary>
		private static string Render(ISupportAppStylist provider, string file)
		{
			StringWriter html = new StringWriter();
			HttpContext.Current = new HttpContext(new SimpleWorkerRequest("preview.aspx", "", html));
			new PreviewPage(provider).ProcessRequest(HttpContext.Current);
			HttpContext.Current.Response.Flush();
			string text = html.ToString();
			File.WriteAllText(file, text);

			return string.Format("  page {0} ({1} bytes): {2}; {3} table rows, {4} list items, {5} images\n", file, text.Length,
				string.Join(", ", Regex.Matches(text, "<div id=\"(\\w+)\" class=\"([^\"]*)\"").Cast<Match>().Select(m => m.Groups[1].Value + " (class " + m.Groups[2].Value + ")")),
				Regex.Matches(text, "<tr").Count, Regex.Matches(text, "<li>").Count, Regex.Matches(text, "<img").Count);
		}
	}

	/// <summary>
	/// A page with a head (for the style sheet links) and a form that the provider fills.
	/// </summary>
	internal sealed class PreviewPage : Page
	{
		private readonly ISupportAppStylist provider;

		public PreviewPage(ISupportAppStylist provider)
		{
			this.provider = provider;
			AppRelativeVirtualPath = "~/preview.aspx";
		}

		protected override void FrameworkInitialize()
		{
			base.FrameworkInitialize();
			Controls.Add(new LiteralControl("<html>"));
			Controls.Add(new HtmlHead());
			Controls.Add(new LiteralControl("<body>"));
			HtmlForm form = new HtmlForm();
			form.ID = "form1";
			Controls.Add(form);
			Controls.Add(new LiteralControl("</body></html>"));
			provider.AddControlsToFormForRender(form);
		}
	}
}
