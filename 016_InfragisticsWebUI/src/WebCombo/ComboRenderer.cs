using System.Web.UI;

namespace Infragistics.WebUI.WebCombo
{
	/// <summary>
	/// The combo's renderer: it writes the hidden data field that carries the combo's posted data.
	/// </summary>
	internal class ComboRenderer : ComboRendererBase
	{
		internal ComboRenderer(RenderProps rp) : base(rp)
		{
		}

		public override string RenderGeneralJavaScript()
		{
			return string.Empty;
		}

		public override string RenderSpecificJavaScript()
		{
			return string.Empty;
		}

		public override void VisitObjects(HtmlTextWriter o)
		{
			this.writeHiddenDataField();
		}
	}
}
