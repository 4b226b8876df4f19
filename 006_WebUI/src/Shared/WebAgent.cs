using System;
using System.Web;

using Infragistics.WebUI.Shared.AppStyling;

namespace Infragistics.WebUI.Shared
{
	/// <summary>
	/// Run-time services for the controls during a web request.
	/// </summary>
	public sealed class WebAgent
	{
		private static readonly object AppStylingManagerKey = new object();

		private WebAgent()
		{
		}

		/// <summary>
		/// Gives the app styling manager of the current request. It is built once per request, from
		/// the configuration the request sees, and kept in the request's items.
		/// </summary>
		public static AppStylingManager GetRuntimeAppStylingManager()
		{
			HttpContext context = HttpContext.Current;
			AppStylingManager manager = context.Items[AppStylingManagerKey] as AppStylingManager;
			if (manager == null)
			{
				manager = new AppStylingManager(null);
				context.Items[AppStylingManagerKey] = manager;
			}
			return manager;
		}
	}
}
