/*
 * Modal dialog that hosts one design-time editor, chosen by the command it was opened with and
 * docked to fill the content panel. Data-binding and relation/view editors need a second call
 * after they are added, to build their content. The header shows the component name from the
 * control's license, or nothing without one. Apply starts disabled, EnableApply turns it on, and
 * Apply_Click pushes the changes through the designer when it implements IDesignerBase and then
 * disables the button again.
 */
#region Using directives

using System;
using System.Windows.Forms;

using System.Web.UI.WebControls;
using System.ComponentModel.Design;

#endregion // Using directives

namespace Infragistics.Web.UI.Design
{
    /// <summary>
    /// Dialog that hosts the design-time editors of a control.
    /// </summary>
    public class DesignerFormBase : System.Windows.Forms.Form
    {
        #region Private Vars
        /// <summary>
        /// The designer of the control being edited; its Component provides the license shown in
        /// the header.
        /// </summary>
        private System.Web.UI.Design.ControlDesigner _designer;
        private ComponentEditorCommand _command;
        /// <summary>
        /// Collection details, used only by the item collection command to pick between the single
        /// and multi collection editors.
        /// </summary>
        private IProvideCollectionInfo _info;
        #endregion // Private Vars

        #region ctor
        public DesignerFormBase(System.Web.UI.Design.ControlDesigner designer,
            ComponentEditorCommand command,
            IProvideCollectionInfo info)
        {
            _info = info;
            _designer = designer;
            _command = command;

            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            // Each command adds at most one editor. A command matching no branch leaves the
            // content panel empty.
            if (command == ComponentEditorCommand.EditHierarchicalItemCollection)
            {
                // This editor gets its information from the designer itself, not from the info
                // argument.
                HierarchicalCollectionEditor ucEditor =
                            new HierarchicalCollectionEditor(
                                _designer as IProvideHierarchicalCollectionInfo);

                ucEditor.Dock = DockStyle.Fill;
                this.ContentPanel.Controls.Add(ucEditor);
            }
            else if (command == ComponentEditorCommand.EditItemCollection)
            {
                IProvideCollectionInfo collectionInfo = _info;

                // Exactly one collection uses the single editor; any other count, zero included,
                // uses the multi-collection editor.
                if (collectionInfo.GetCollectionCount() == 1)
                {
                    ItemCollectionEditor ucEditor = new ItemCollectionEditor(collectionInfo);
                    ucEditor.Dock = DockStyle.Fill;
                    this.ContentPanel.Controls.Add(ucEditor);
                }
                else
                {
                    MultiItemCollectionEditor ucEditor = new MultiItemCollectionEditor(collectionInfo);
                    ucEditor.Dock = DockStyle.Fill;
                    this.ContentPanel.Controls.Add(ucEditor);
                }
            }
            else if (command==ComponentEditorCommand.EditHierarchicalDataBindings)
            {
                DataBindingsCollectionEditor ucEditor =
                    new DataBindingsCollectionEditor(
                    _designer as IProvideDataBindingInfo);
                ucEditor.Dock = DockStyle.Fill;
                this.ContentPanel.Controls.Add(ucEditor);
                // InitializeBindings runs after the editor is created, because the editor's
                // constructor has only loaded the binding list; this call builds the schema tree
                // and matches the bindings to it.
                ucEditor.InitializeBindings();
            }
            else if (command==ComponentEditorCommand.EditDataBindings)
            {
                // Both data-binding commands open the same editor in the same way.
                DataBindingsCollectionEditor ucEditor =
                    new DataBindingsCollectionEditor (
                    _designer as IProvideDataBindingInfo);
                ucEditor.Dock = DockStyle.Fill;
                this.ContentPanel.Controls.Add(ucEditor);
                ucEditor.InitializeBindings();
            }
            else if (command == ComponentEditorCommand.EditDataSourcesFormingHierarchy)
            {
                HierarchicalDataSourceEditor ucEditor = new HierarchicalDataSourceEditor(_designer);
                ucEditor.Dock = DockStyle.Fill;
                this.ContentPanel.Controls.Add(ucEditor);
            }
            else if (command == ComponentEditorCommand.AddDataRelation)
            {
                AddDataRelationEditor ucEditor = new AddDataRelationEditor(_designer);
                ucEditor.Dock = DockStyle.Fill;
                this.ContentPanel.Controls.Add(ucEditor);
                // InitializeEvents is called after the editor has been added to the panel.
                ucEditor.InitializeEvents();
            }
            else if (command == ComponentEditorCommand.AddDataView)
            {
                AddDataViewEditor ucEditor = new AddDataViewEditor(_designer);
                ucEditor.Dock = DockStyle.Fill;
                this.ContentPanel.Controls.Add(ucEditor);
                ucEditor.InitializeEvents();
            }

            Infragistics.Web.UI.Framework.IUltraLicensedComponent comp 
                = this._designer.Component as Infragistics.Web.UI.Framework.IUltraLicensedComponent;
            Infragistics.Web.UI.Framework.UltraLicense license = comp.License;

            // Without a license the header label is cleared; with one it shows the license's
            // component name.
            if (license == null)
                this.lblComponentName.Text = string.Empty;
            else
            {
                System.Reflection.Assembly assem = System.Reflection.Assembly.GetAssembly(this.GetType());
                this.lblComponentName.Text = license.ComponentName;
            }

            // since we don't know the type of data binding in the sub-control, disable the apply button
            Apply.Enabled = false;
        }
        #endregion // ctor

        #region Properties

        /// <summary>
        /// Gets the designer assigned to the form.
        /// </summary>
        protected System.Web.UI.Design.ControlDesigner Designer { get { return _designer; } }


        /// <summary>
        /// Gets the command the form was opened for.
        /// </summary>
        protected ComponentEditorCommand Command { get { return _command; } }

        #endregion // Properties

        #region Event Handling

        #region private void Ok_Click(...)
        /// <summary>
        /// Sets the OK result before closing, so the caller sees OK.
        /// </summary>
        private void Ok_Click(object sender, System.EventArgs e)
        {
            DialogResult = System.Windows.Forms.DialogResult.OK;
            this.Close();
        }
        #endregion // private void Ok_Click(...)

        #region private void Cancel_Click(...)
        /// <summary>
        /// The Cancel button's DialogResult, set in InitializeComponent, closes the dialog with
        /// Cancel, so this handler needs no code.
        /// </summary>
        private void Cancel_Click(object sender, System.EventArgs e)
        {

        }
        #endregion // private void Cancel_Click(...)

        #region private void Apply_Click(...)
        /// <summary>
        /// Changes are applied only when the designer implements IDesignerBase. The button is
        /// disabled either way until EnableApply is called again.
        /// </summary>
        private void Apply_Click(object sender, System.EventArgs e)
        {
            IDesignerBase designerBase = _designer as IDesignerBase;

            if (designerBase != null)
                designerBase.ApplyChanges();

            Apply.Enabled = false;
        }
        #endregion // private void Apply_Click(...)

        #region private void DesignerFormBase_Load(...)
        private void DesignerFormBase_Load(object sender, System.EventArgs e)
        {
        }
        #endregion // private void DesignerFormBase_Load(...)

        #region public void EnableApply()
        /// <summary>
        /// Enables the Apply button.
        /// </summary>
        public void EnableApply()
        {
            // Re-enables Apply, which the constructor and Apply_Click both disable.
            Apply.Enabled = true;
        }
        #endregion //public void EnableApply()


        #endregion Event Handling

        #region Component Designer generated code

        #region protected override void Dispose( bool disposing )
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }
        #endregion //protected override void Dispose( bool disposing )

        #region Private Properties
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Panel pnlHeader;
        private System.Windows.Forms.Label lblComponentName;
        private Infragistics.Web.UI.Design.Resources.ImageButton Ok;
        private Infragistics.Web.UI.Design.Resources.ImageButton Cancel;
        private Infragistics.Web.UI.Design.Resources.ImageButton Apply;

        /// <summary>
        /// Holds the single editor chosen in the constructor, docked to fill it.
        /// </summary>
        private System.Windows.Forms.Panel ContentPanel;

        #endregion Private Properties

        #region Private Methods
        private System.Windows.Forms.Panel pnlFooter;
        /// <summary>
        /// Builds the header, footer buttons and content panel from resources. OK is the accept
        /// button and Cancel the cancel button, so Enter and Escape trigger them.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DesignerFormBase));
            this.pnlHeader = new System.Windows.Forms.Panel();
            this.lblComponentName = new System.Windows.Forms.Label();
            this.Ok = new Infragistics.Web.UI.Design.Resources.ImageButton();
            this.Cancel = new Infragistics.Web.UI.Design.Resources.ImageButton();
            this.Apply = new Infragistics.Web.UI.Design.Resources.ImageButton();
            this.ContentPanel = new System.Windows.Forms.Panel();
            this.pnlFooter = new System.Windows.Forms.Panel();
            this.pnlHeader.SuspendLayout();
            this.pnlFooter.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlHeader
            // 
            this.pnlHeader.BackgroundImage = global::Infragistics.Web.UI.Design.Properties.Resources.DesignerHeader;
            this.pnlHeader.Controls.Add(this.lblComponentName);
            resources.ApplyResources(this.pnlHeader, "pnlHeader");
            this.pnlHeader.Name = "pnlHeader";
            // 
            // lblComponentName
            // 
            resources.ApplyResources(this.lblComponentName, "lblComponentName");
            this.lblComponentName.BackColor = System.Drawing.Color.Transparent;
            this.lblComponentName.ForeColor = System.Drawing.Color.White;
            this.lblComponentName.Name = "lblComponentName";
            // 
            // Ok
            // 
            resources.ApplyResources(this.Ok, "Ok");
            this.Ok.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.Ok.BackgroundImageName = "ok.png";
            this.Ok.Cursor = System.Windows.Forms.Cursors.Hand;
            this.Ok.HotTrackImageName = "okHover.png";
            this.Ok.Name = "Ok";
            this.Ok.PressedImageName = "okPress.png";
            this.Ok.UseVisualStyleBackColor = false;
            this.Ok.Click += new System.EventHandler(this.Ok_Click);
            // 
            // Cancel
            // 
            resources.ApplyResources(this.Cancel, "Cancel");
            this.Cancel.BackgroundImageName = "cancel.png";
            this.Cancel.Cursor = System.Windows.Forms.Cursors.Hand;
            this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Cancel.HotTrackImageName = "cancelHover.png";
            this.Cancel.Name = "Cancel";
            this.Cancel.PressedImageName = "cancelPress.png";
            this.Cancel.Click += new System.EventHandler(this.Cancel_Click);
            // 
            // Apply
            // 
            resources.ApplyResources(this.Apply, "Apply");
            this.Apply.BackgroundImageName = "apply.png";
            this.Apply.Cursor = System.Windows.Forms.Cursors.Hand;
            this.Apply.HotTrackImageName = "applyHover.png";
            this.Apply.DisabledImageName = "applyDisabled.png";
            this.Apply.Name = "Apply";
            this.Apply.PressedImageName = "applyPress.png";
            this.Apply.Click += new System.EventHandler(this.Apply_Click);
            // 
            // ContentPanel
            // 
            resources.ApplyResources(this.ContentPanel, "ContentPanel");
            this.ContentPanel.Name = "ContentPanel";
            // 
            // pnlFooter
            // 
            this.pnlFooter.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.pnlFooter.Controls.Add(this.Ok);
            this.pnlFooter.Controls.Add(this.Apply);
            this.pnlFooter.Controls.Add(this.Cancel);
            resources.ApplyResources(this.pnlFooter, "pnlFooter");
            this.pnlFooter.Name = "pnlFooter";
            // 
            // DesignerFormBase
            // 
            this.AcceptButton = this.Ok;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.CancelButton = this.Cancel;
            this.ControlBox = false;
            this.Controls.Add(this.ContentPanel);
            this.Controls.Add(this.pnlFooter);
            this.Controls.Add(this.pnlHeader);
            this.Name = "DesignerFormBase";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.Load += new System.EventHandler(this.DesignerFormBase_Load);
            this.pnlHeader.ResumeLayout(false);
            this.pnlHeader.PerformLayout();
            this.pnlFooter.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion //Private Methods

        #endregion // Component Designer generated code
    }
}
