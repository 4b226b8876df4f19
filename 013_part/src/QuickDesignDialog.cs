using System;
using System.Drawing;
using System.Web.UI.Design;
using System.Windows.Forms;

namespace Infragistics.WebUI.Design
{
	/// <summary>
	/// The quick design dialog: the properties of a control in a property grid. On closing, the
	/// designer (when one is given) redraws the control.
	/// </summary>
	public class QuickDesignDialog : Form
	{
		private ControlDesigner designer;

		public QuickDesignDialog(System.Web.UI.Control control, ControlDesigner designer, string name)
		{
			this.designer = designer;
			this.Text = name;
			this.Size = new Size(400, 500);
			this.StartPosition = FormStartPosition.CenterParent;
			this.ShowInTaskbar = false;
			this.MinimizeBox = false;
			this.MaximizeBox = false;

			PropertyGrid grid = new PropertyGrid();
			grid.Dock = DockStyle.Fill;
			grid.SelectedObject = control;

			Button ok = new Button();
			ok.Text = "OK";
			ok.Dock = DockStyle.Bottom;
			ok.DialogResult = DialogResult.OK;

			this.Controls.Add(grid);
			this.Controls.Add(ok);
			this.AcceptButton = ok;
		}

		protected override void OnClosed(EventArgs e)
		{
			base.OnClosed(e);
			if (this.designer != null)
				this.designer.UpdateDesignTimeHtml();
		}
	}
}
