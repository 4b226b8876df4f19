/*
 * A small Windows Forms panel with two checkboxes that both start checked; their states are read
 * through PagerVisible and SortingEnabled. Toggling either box raises ValueChanged with empty
 * arguments, so a listener has to re-read both properties.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Web.AppStylist
{
	/// <summary>
	/// Summary description for WebDataGridCanvasOptions.
	/// </summary>
	public class WebDataGridCanvasOptions : System.Windows.Forms.UserControl
	{
		public WebDataGridCanvasOptions()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
		
			// Must follow InitializeComponent, because it styles checkboxes that only exist after
			// that call.
			SetupStyles();
		}

		#region Properties
		public bool PagerVisible
		{
			get { return pager.Checked; }
		}
		public bool SortingEnabled
		{
			get { return sorting.Checked; }
		}
		#endregion

		#region Events
		public event EventHandler ValueChanged;
		protected virtual void OnValueChanged()
		{
			// The handler is null when nothing has subscribed, so it is checked before being
			// raised.
			if (ValueChanged != null)
					ValueChanged(this, EventArgs.Empty);
		}
		#endregion

		/// <summary>
		/// Both checkboxes' CheckedChanged events route here.
		/// </summary>
		private void valueChanged(object sender, System.EventArgs e)
		{
			OnValueChanged();
		}

		#region SetupStyles
		private void SetupStyles()
		{
			this.BackColor = Color.White;
			this.BorderStyle = BorderStyle.FixedSingle;

			// A single Tahoma 8-point font instance is shared by both checkboxes.
			Font font = new Font("Tahoma" , 8);
			
			pager.BackColor = Color.Transparent;
			pager.Font = font;
			
			sorting.BackColor = Color.Transparent;
			sorting.Font = font;
		}
		#endregion

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
					components.Dispose();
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
			this.pager = new System.Windows.Forms.CheckBox();
			this.sorting = new System.Windows.Forms.CheckBox();
			this.SuspendLayout();
			// 
			// pager
			// 
			this.pager.AutoSize = true;
			this.pager.Checked = true;
			this.pager.CheckState = System.Windows.Forms.CheckState.Checked;
			this.pager.Location = new System.Drawing.Point(14, 13);
			this.pager.Name = "pager";
			this.pager.Size = new System.Drawing.Size(54, 17);
			this.pager.TabIndex = 0;
			this.pager.Text = "Pager";
			this.pager.UseVisualStyleBackColor = true;
			this.pager.CheckedChanged +=new EventHandler(valueChanged);
			// 
			// sorting
			// 
			this.sorting.AutoSize = true;
			this.sorting.Checked = true;
			this.sorting.CheckState = System.Windows.Forms.CheckState.Checked;
			this.sorting.Location = new System.Drawing.Point(14, 36);
			this.sorting.Name = "sorting";
			this.sorting.Size = new System.Drawing.Size(59, 17);
			this.sorting.TabIndex = 1;
			this.sorting.Text = "Sorting";
			this.sorting.UseVisualStyleBackColor = true;
			this.sorting.CheckedChanged +=new EventHandler(valueChanged);
			// 
			// WebDataGridCanvasOptions
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.sorting);
			this.Controls.Add(this.pager);
			this.Name = "WebDataGridCanvasOptions";
			this.Size = new System.Drawing.Size(90, 75);
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		#endregion
		
		private System.ComponentModel.IContainer components;
		private CheckBox pager;
		private CheckBox sorting;
	}
}
