using System.Web;
using System.Web.UI;

namespace Infragistics.WebUI.WebCombo
{
	/// <summary>
	/// The combo's renderer: it writes the combo's element, with the combo's style, around the
	/// hidden data field that carries the combo's posted data.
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
			this.iw("<span id=\"" + rp.combo.ClientID + "\" style=\"" + HttpUtility.HtmlAttributeEncode(this.writeStyles(rp.combo.ControlStyle) + rp.combo.Style.Value) + "\">");
			this.writeHiddenDataField();
			this.w("</span>");
		}
	}
}
