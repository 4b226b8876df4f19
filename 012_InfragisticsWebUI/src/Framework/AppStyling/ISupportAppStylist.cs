#region using directives

using System;
using System.Collections.Generic;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using Infragistics.Web.UI.Framework.AppStyling;

#endregion

namespace Infragistics.Web.UI
{
	/// <summary>
	/// What the app stylist asks of a control it previews: the roles it styles, sample controls on
	/// a form, and the names of the embedded CSS, images and start-up script of its preview.
	/// </summary>
	public interface ISupportAppStylist
	{
		AppStyleInfo StyleInfo { get; }

		/// <summary>
		/// Adds the sample controls, and what they need on the page, to the form.
		/// </summary>
		void AddControlsToFormForRender(HtmlForm form);

		string CategoryName { get; }
		string EmbeddedCssFileDir { get; }
		string[] EmbeddedBGImageNames { get; }
		string EmbeddedBGImagesDir { get; }

		/// <summary>
		/// Each default image as role, file name and group.
		/// </summary>
		Triplet[] DefaultImageInfo { get; }

		string DefaultImageEmbeddedDir { get; }
		string ShortcutScriptFilePath { get; }
		List<Type> ControlTypes { get; }

		/// <summary>
		/// The panel of preview options shown beside the preview, or null.
		/// </summary>
		System.Windows.Forms.UserControl CanvasOptions { get; }
	}
}
