/*
 * Builds a fixed-size dialog, centred on its parent, that gives a licensed component's name, the
 * version of its assembly, and its licence's product name and status. A single OK button closes
 * the dialog and is also what the Enter key presses.
 */
using System.Drawing;
using System.Windows.Forms;

using Infragistics.Web.UI.Framework;

namespace Infragistics.Web.UI.Design
{
	/// <summary>
	/// Tells which component this is, its version, and the product licence it was given.
	/// </summary>
	public class AboutDialog : Form
	{
		private Label lblInfo;
		private Button btnOk;

		public AboutDialog(IUltraLicensedComponent component)
		{
			UltraLicense license = component.License;
			// With no licence, the component's type name takes the place of the licence's
			// component name in both the title and the text.
			string name = license == null ? component.GetType().Name : license.ComponentName;

			this.lblInfo = new Label();
			this.lblInfo.Location = new Point(12, 12);
			this.lblInfo.Size = new Size(320, 80);
			// The version comes from the assembly that defines the component's runtime type, not
			// from this dialog's assembly.
			this.lblInfo.Text = name + " " + component.GetType().Assembly.GetName().Version + "\n"
				+ (license == null ? "No licence was found." : license.ProductInfo.ProductName + ": " + license.ProductInfo.Status);

			this.btnOk = new Button();
			this.btnOk.Text = "OK";
			this.btnOk.DialogResult = DialogResult.OK;
			this.btnOk.Location = new Point(257, 100);

			this.Text = "About " + name;
			this.ClientSize = new Size(344, 135);
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.ShowInTaskbar = false;
			this.StartPosition = FormStartPosition.CenterParent;
			this.AcceptButton = this.btnOk;
			this.Controls.Add(this.lblInfo);
			this.Controls.Add(this.btnOk);
		}
	}
}
