using System;
using System.Web;
using System.Web.UI;

namespace Infragistics.WebUI.Shared.Util
{
	/// <summary>
	/// URL helpers for the scripts and images that the controls write.
	/// </summary>
	public sealed class ClientScript
	{
		/// <summary>
		/// The directory of the shared images when neither the control nor the configuration
		/// names one.
		/// </summary>
		private const string ImageDirectoryDefault = "/ig_common/images/";

		private ClientScript()
		{
		}

		/// <summary>
		/// Gives the URL of an image directory, ending in "/", that images are appended to. An
		/// empty directory falls back to the configuration's imageDirectory, then to the default.
		/// "~/" paths are resolved against the application of the control's page.
		/// </summary>
		public static string ResolveImageDirectory(string imageDirectory, Control control)
		{
			if (imageDirectory == null || imageDirectory.Length == 0)
			{
				imageDirectory = ImageDirectoryDefault;
				if (HttpContext.Current != null)
				{
					string configured = WebAgent.GetRuntimeAppStylingManager().ImageDirectoryOverride;
					if (configured != null && configured.Length > 0)
						imageDirectory = configured;
				}
			}
			if (!imageDirectory.EndsWith("/"))
				imageDirectory += "/";
			if (control != null && control.Page != null)
				imageDirectory = control.ResolveUrl(imageDirectory);
			return imageDirectory;
		}
	}
}
