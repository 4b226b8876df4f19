using System;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.Hosting;
using Infragistics.Web.UI.ListControls;
using Infragistics.Win.MultiFileLicense;
using Infragistics.WebUI.Shared.AppStyling;

namespace CSharp.Tests
{
	/// <summary>
	/// A web application of the parts' controls, run in its own application domain: pages are
	/// requested, and posted back with the hidden fields of their last response.
	/// </summary>
	public sealed class PageHost : MarshalByRefObject
	{
		private const string WebConfig =
			"<configuration><configSections><section name=\"infragistics.web\" type=\"System.Configuration.SingleTagSectionHandler, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089\"/></configSections>" +
			"<infragistics.web styleSetName=\"Pink\" styleSetPath=\"~/themes\" enableAppStyling=\"true\"/>" +
			// Client state is posted as XML, as the date chooser does, which request validation would refuse.
			"<system.web><httpRuntime requestValidationMode=\"2.0\"/><pages validateRequest=\"false\"/></system.web></configuration>";

		private const string Head =
			"<%@ Page Language=\"C#\" %><%@ Register TagPrefix=\"ig\" Namespace=\"Infragistics.Web.UI.ListControls\" Assembly=\"Web.UI\" %>";

		/// <summary>
		/// Makes the application in dir, with the pages given as name and body (the body follows
		/// the page directives).
		/// </summary>
		public static PageHost Start(string dir, params string[] pages)
		{
			Directory.CreateDirectory(Path.Combine(dir, "bin"));
			foreach (Type type in new[] { typeof(PageHost), typeof(WebImageViewer), typeof(AppStylingManager), typeof(LicenseStatus), typeof(Infragistics.Web.AppStylist.BaseControl),
				typeof(Infragistics.WebUI.WebCombo.WebCombo), typeof(Infragistics.WebUI.UltraWebGrid.UltraWebGrid), typeof(Infragistics.WebUI.WebDropDown.ExpandEffectType),
				typeof(Infragistics.WebUI.UltraWebListbar.UltraWebListbar), typeof(Infragistics.WebUI.WebDataInput.WebTextEdit) })
				File.Copy(type.Assembly.Location, Path.Combine(dir, "bin", Path.GetFileName(type.Assembly.Location)));
			File.WriteAllText(Path.Combine(dir, "web.config"), WebConfig);
			for (int i = 0; i + 1 < pages.Length; i += 2)
				File.WriteAllText(Path.Combine(dir, pages[i]), Head + pages[i + 1]);
			return (PageHost)ApplicationHost.CreateApplicationHost(typeof(PageHost), "/app", dir);
		}

		public string Get(string url)
		{
			string[] parts = url.Split(new char[] { '?' }, 2);
			StringWriter output = new StringWriter();
			HttpRuntime.ProcessRequest(new SimpleWorkerRequest(parts[0], parts.Length > 1 ? HttpUtility.HtmlDecode(parts[1]) : "", output));
			return output.ToString();
		}

		/// <summary>
		/// Posts the page back with the fields given and the other hidden fields of the response.
		/// </summary>
		public string PostBack(string page, string response, string fields)
		{
			StringBuilder body = new StringBuilder(fields);
			foreach (Match hidden in Regex.Matches(response, "<input type=\"hidden\" name=\"(__[A-Z]+)\" id=\"[^\"]*\" value=\"([^\"]*)\""))
				if (!fields.Contains(hidden.Groups[1].Value + "="))
					body.Append('&').Append(hidden.Groups[1].Value).Append('=').Append(HttpUtility.UrlEncode(HttpUtility.HtmlDecode(hidden.Groups[2].Value)));

			StringWriter output = new StringWriter();
			HttpRuntime.ProcessRequest(new PostRequest(page, body.ToString(), output));
			return output.ToString();
		}

		private sealed class PostRequest : SimpleWorkerRequest
		{
			private readonly byte[] body;

			public PostRequest(string page, string body, TextWriter output)
				: base(page, "", output)
			{
				this.body = Encoding.UTF8.GetBytes(body);
			}

			public override string GetHttpVerbName() { return "POST"; }
			public override byte[] GetPreloadedEntityBody() { return body; }
			public override bool IsEntireEntityBodyIsPreloaded() { return true; }

			public override string GetKnownRequestHeader(int index)
			{
				if (index == HeaderContentType)
					return "application/x-www-form-urlencoded";
				if (index == HeaderContentLength)
					return body.Length.ToString();
				return base.GetKnownRequestHeader(index);
			}
		}
	}
}
