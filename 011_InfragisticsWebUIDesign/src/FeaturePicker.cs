#region Using directives

using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

#endregion // Using directives

namespace Infragistics.Web.UI.Design
{
	/// <summary>
	/// An empty white form with no control box and no child controls. It must be closed from code.
	/// </summary>
	public class FeaturePicker : System.Windows.Forms.Form
	{
		private System.ComponentModel.IContainer components = null;

		public FeaturePicker()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.SuspendLayout();
			// 
			// FeaturePicker
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.White;
			this.ClientSize = new System.Drawing.Size(315, 266);
			this.ControlBox = false;

			this.Name = "FeaturePicker";
			this.ResumeLayout(false);

		}
		#endregion


	}
}
