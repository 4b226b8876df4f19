/*
 * Lets the user pick a style set, rename it and choose which component roles get a CSS file in
 * that set's folder. The constructor builds the controls and docks a lazily created StyleSetList,
 * which owns the real selection; SelectedStyleSet only forwards to it. ShowDialog(bool) loads the
 * library into that list and rebuilds the role list before the form shows, and OnLoad then selects
 * either a newly created set or the support object's current set. Each committed selection
 * re-reads which CSS files exist into the role checks. OK turns the checks back into files,
 * creating missing ones and deleting those of unchecked roles after one confirmation, while the
 * isPopulating flag keeps the rename handler quiet during programmatic updates.
 */
using System;
using System.ComponentModel;

using System.Windows.Forms;

using Infragistics.Shared;
using Infragistics.Win.UltraWinListView;

namespace Infragistics.Web.AppStyling
{
    /// <summary>
    /// Form whose editing state lives in the StyleSetList and the ComponentRoleInfo objects tagged
    /// on the role items, not in fields of its own.
    /// </summary>
    internal class StyleSetManagerDialog : System.Windows.Forms.Form
    {
        private System.Windows.Forms.Panel StyleSetPropertiesDialog_Fill_Panel;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsManager ultraToolbarsManager1;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _StyleSetListDropDown_Toolbars_Dock_Area_Top;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _StyleSetListDropDown_Toolbars_Dock_Area_Bottom;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _StyleSetListDropDown_Toolbars_Dock_Area_Left;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _StyleSetListDropDown_Toolbars_Dock_Area_Right;
        private System.Windows.Forms.Panel pnlStyleSetList;
        private System.Windows.Forms.Splitter splitter1;
        private Infragistics.Win.Misc.UltraButton btnOK;
        private Infragistics.Win.Misc.UltraButton btnCancel;
        private Infragistics.Win.Misc.UltraGroupBox grpBackgroundImage;
        private Infragistics.Win.Misc.UltraLabel lblTextTrimming;
        private Infragistics.Win.UltraWinListView.UltraListView lvComponentRoles;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor txtStyleSetName;
        private Infragistics.Win.Misc.UltraGroupBox ultraGroupBox1;
        private Infragistics.Win.Misc.UltraLabel lblExistingStyleSets;
        private Infragistics.Win.Misc.UltraLabel lblStyleSetName;
        private Infragistics.Win.Misc.UltraLabel lblInstructions;
        private Infragistics.Win.Misc.UltraLabel lblControlDefaults;
        private System.ComponentModel.IContainer components;

        private HelpProvider helpProvider1;

        /// <summary>
        /// Set once in the constructor; supplies the library, owning window, new-set creation,
        /// renaming and the dirty flag used throughout the dialog.
        /// </summary>
        private AppStylistSupport appStylistSupport;
        /// <summary>
        /// Backing field for the StyleSetList property, which creates it on first access.
        /// </summary>
        private StyleSetList styleSetList;
        /// <summary>
        /// Passed in through ShowDialog and read once by OnLoad, which resets it to false.
        /// </summary>
        private bool createNewStyleSet;
        /// <summary>
        /// True while the dialog writes to the name box or the checks itself, so
        /// txtStyleSetName_Validating returns at once; each writer saves and restores the old
        /// value, so ClearProperties called inside PopulateProperties leaves it true for the rest
        /// of the outer call.
        /// </summary>
        private bool isPopulating;

        #region Constructor
        /// <summary>
        /// InitializeComponent must come first because InitializeUI sets captions on the toolbar
        /// tools it creates. appStylistSupport must be stored before InitializeUI, whose first use
        /// of StyleSetList copies it into the new list.
        /// </summary>
        internal StyleSetManagerDialog(AppStylistSupport appStylistSupport)
        {
            InitializeComponent();

            this.appStylistSupport = appStylistSupport;

            InitializeUI();

            // Pressing F1 on the form opens the given topic in the compiled help file.
            this.helpProvider1 = new HelpProvider();
            this.helpProvider1.HelpNamespace = "AppStylistForASP.NET.chm";
            this.helpProvider1.SetHelpNavigator(this, HelpNavigator.Topic);
            this.helpProvider1.SetShowHelp(this, true);
            this.helpProvider1.SetHelpKeyword(this, "WebAppStylist_StyleSet_Manager_Dialog_Box.html");
            this.ShowInTaskbar = false;

        } 
        #endregion // Constructor

        #region Dispose
        /// <summary>
        /// The components container holds the toolbars manager, so disposing it releases that
        /// manager along with the form.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if( disposing )
            {
                if( components != null )
                    components.Dispose();
            }
            base.Dispose( disposing );
        }
        #endregion //Dispose

        #region Windows Form Designer generated code
        /// <summary>
        /// Designer code: most values come from the form's resources, and it wires
        /// ItemCheckStateChanging, Validating, the OK Click and ToolClick to handlers below. The
        /// Add and Remove tools are keyed "Add" and "Remove", the keys that InitializeUI,
        /// LocalizeStrings and ToolClick look up.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(StyleSetManagerDialog));
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance15 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.UltraToolbar ultraToolbar1 = new Infragistics.Win.UltraWinToolbars.UltraToolbar("Main");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Add");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool2 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Remove");
            Infragistics.Win.Appearance appearance16 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance17 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool3 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Add");
            Infragistics.Win.Appearance appearance18 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool4 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Remove");
            Infragistics.Win.Appearance appearance19 = new Infragistics.Win.Appearance();
            this.StyleSetPropertiesDialog_Fill_Panel = new System.Windows.Forms.Panel();
            this.lblExistingStyleSets = new Infragistics.Win.Misc.UltraLabel();
            this.grpBackgroundImage = new Infragistics.Win.Misc.UltraGroupBox();
            this.lblStyleSetName = new Infragistics.Win.Misc.UltraLabel();
            this.ultraGroupBox1 = new Infragistics.Win.Misc.UltraGroupBox();
            this.lblInstructions = new Infragistics.Win.Misc.UltraLabel();
            this.lblControlDefaults = new Infragistics.Win.Misc.UltraLabel();
            this.lvComponentRoles = new Infragistics.Win.UltraWinListView.UltraListView();
            this.txtStyleSetName = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.lblTextTrimming = new Infragistics.Win.Misc.UltraLabel();
            this.splitter1 = new System.Windows.Forms.Splitter();
            this.pnlStyleSetList = new System.Windows.Forms.Panel();
            this.btnCancel = new Infragistics.Win.Misc.UltraButton();
            this.btnOK = new Infragistics.Win.Misc.UltraButton();
            this.ultraToolbarsManager1 = new Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(this.components);
            this._StyleSetListDropDown_Toolbars_Dock_Area_Top = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._StyleSetListDropDown_Toolbars_Dock_Area_Left = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._StyleSetListDropDown_Toolbars_Dock_Area_Right = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this.StyleSetPropertiesDialog_Fill_Panel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grpBackgroundImage)).BeginInit();
            this.grpBackgroundImage.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ultraGroupBox1)).BeginInit();
            this.ultraGroupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.lvComponentRoles)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtStyleSetName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).BeginInit();
            this.SuspendLayout();
            // 
            // StyleSetPropertiesDialog_Fill_Panel
            // 
            this.StyleSetPropertiesDialog_Fill_Panel.AccessibleDescription = ((string)(resources.GetObject("StyleSetPropertiesDialog_Fill_Panel.AccessibleDescription")));
            this.StyleSetPropertiesDialog_Fill_Panel.AccessibleName = ((string)(resources.GetObject("StyleSetPropertiesDialog_Fill_Panel.AccessibleName")));
            this.StyleSetPropertiesDialog_Fill_Panel.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("StyleSetPropertiesDialog_Fill_Panel.Anchor")));
            this.StyleSetPropertiesDialog_Fill_Panel.AutoScroll = ((bool)(resources.GetObject("StyleSetPropertiesDialog_Fill_Panel.AutoScroll")));
            this.StyleSetPropertiesDialog_Fill_Panel.AutoScrollMargin = ((System.Drawing.Size)(resources.GetObject("StyleSetPropertiesDialog_Fill_Panel.AutoScrollMargin")));
            this.StyleSetPropertiesDialog_Fill_Panel.AutoScrollMinSize = ((System.Drawing.Size)(resources.GetObject("StyleSetPropertiesDialog_Fill_Panel.AutoScrollMinSize")));
            this.StyleSetPropertiesDialog_Fill_Panel.BackColor = System.Drawing.Color.FromArgb(200, 202, 206);
            this.StyleSetPropertiesDialog_Fill_Panel.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("StyleSetPropertiesDialog_Fill_Panel.BackgroundImage")));
            this.StyleSetPropertiesDialog_Fill_Panel.Controls.AddRange(new System.Windows.Forms.Control[] {
                this.lblExistingStyleSets,
                this.grpBackgroundImage,
                this.splitter1,
                this.pnlStyleSetList});
            this.StyleSetPropertiesDialog_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default;
            this.StyleSetPropertiesDialog_Fill_Panel.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("StyleSetPropertiesDialog_Fill_Panel.Dock")));
            this.StyleSetPropertiesDialog_Fill_Panel.Enabled = ((bool)(resources.GetObject("StyleSetPropertiesDialog_Fill_Panel.Enabled")));
            this.StyleSetPropertiesDialog_Fill_Panel.Font = ((System.Drawing.Font)(resources.GetObject("StyleSetPropertiesDialog_Fill_Panel.Font")));
            this.StyleSetPropertiesDialog_Fill_Panel.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("StyleSetPropertiesDialog_Fill_Panel.ImeMode")));
            this.StyleSetPropertiesDialog_Fill_Panel.Location = ((System.Drawing.Point)(resources.GetObject("StyleSetPropertiesDialog_Fill_Panel.Location")));
            this.StyleSetPropertiesDialog_Fill_Panel.Name = "StyleSetPropertiesDialog_Fill_Panel";
            this.StyleSetPropertiesDialog_Fill_Panel.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("StyleSetPropertiesDialog_Fill_Panel.RightToLeft")));
            this.StyleSetPropertiesDialog_Fill_Panel.Size = ((System.Drawing.Size)(resources.GetObject("StyleSetPropertiesDialog_Fill_Panel.Size")));
            this.StyleSetPropertiesDialog_Fill_Panel.TabIndex = ((int)(resources.GetObject("StyleSetPropertiesDialog_Fill_Panel.TabIndex")));
            this.StyleSetPropertiesDialog_Fill_Panel.Text = resources.GetString("StyleSetPropertiesDialog_Fill_Panel.Text");
            this.StyleSetPropertiesDialog_Fill_Panel.Visible = ((bool)(resources.GetObject("StyleSetPropertiesDialog_Fill_Panel.Visible")));
            // 
            // lblExistingStyleSets
            // 
            this.lblExistingStyleSets.AccessibleDescription = ((string)(resources.GetObject("lblExistingStyleSets.AccessibleDescription")));
            this.lblExistingStyleSets.AccessibleName = ((string)(resources.GetObject("lblExistingStyleSets.AccessibleName")));
            this.lblExistingStyleSets.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("lblExistingStyleSets.Anchor")));
            appearance1.BackColor = System.Drawing.Color.Transparent;
            appearance1.FontData.BoldAsString = resources.GetString("resource.BoldAsString");
            appearance1.FontData.ItalicAsString = resources.GetString("resource.ItalicAsString");
            appearance1.FontData.Name = resources.GetString("resource.Name");
            appearance1.FontData.SizeInPoints = ((float)(resources.GetObject("resource.SizeInPoints")));
            appearance1.FontData.StrikeoutAsString = resources.GetString("resource.StrikeoutAsString");
            appearance1.FontData.UnderlineAsString = resources.GetString("resource.UnderlineAsString");
            appearance1.ForeColor = System.Drawing.Color.FromArgb(68, 73, 119);
            appearance1.TextHAlignAsString = resources.GetString("appearance1.TextHAlignAsString");
            appearance1.TextVAlignAsString = resources.GetString("appearance1.TextVAlignAsString");
            this.lblExistingStyleSets.Appearance = appearance1;
            this.lblExistingStyleSets.AutoSize = ((bool)(resources.GetObject("lblExistingStyleSets.AutoSize")));
            this.lblExistingStyleSets.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("lblExistingStyleSets.BackgroundImage")));
            this.lblExistingStyleSets.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("lblExistingStyleSets.Dock")));
            this.lblExistingStyleSets.Enabled = ((bool)(resources.GetObject("lblExistingStyleSets.Enabled")));
            this.lblExistingStyleSets.Font = ((System.Drawing.Font)(resources.GetObject("lblExistingStyleSets.Font")));
            this.lblExistingStyleSets.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("lblExistingStyleSets.ImeMode")));
            this.lblExistingStyleSets.Location = ((System.Drawing.Point)(resources.GetObject("lblExistingStyleSets.Location")));
            this.lblExistingStyleSets.Name = "lblExistingStyleSets";
            this.lblExistingStyleSets.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("lblExistingStyleSets.RightToLeft")));
            this.lblExistingStyleSets.Size = ((System.Drawing.Size)(resources.GetObject("lblExistingStyleSets.Size")));
            this.lblExistingStyleSets.TabIndex = ((int)(resources.GetObject("lblExistingStyleSets.TabIndex")));
            this.lblExistingStyleSets.Text = resources.GetString("lblExistingStyleSets.Text");
            this.lblExistingStyleSets.Visible = ((bool)(resources.GetObject("lblExistingStyleSets.Visible")));
            // 
            // grpBackgroundImage
            // 
            this.grpBackgroundImage.AccessibleDescription = ((string)(resources.GetObject("grpBackgroundImage.AccessibleDescription")));
            this.grpBackgroundImage.AccessibleName = ((string)(resources.GetObject("grpBackgroundImage.AccessibleName")));
            this.grpBackgroundImage.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("grpBackgroundImage.Anchor")));
            appearance2.BackColor = System.Drawing.Color.Transparent;
            appearance2.ImageBackground = ((System.Drawing.Bitmap)(resources.GetObject("appearance2.ImageBackground")));
            appearance2.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 21, 6, 6);
            appearance2.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            appearance2.TextHAlignAsString = resources.GetString("appearance2.TextHAlignAsString");
            appearance2.TextVAlignAsString = resources.GetString("appearance2.TextVAlignAsString");
            this.grpBackgroundImage.Appearance = appearance2;
            this.grpBackgroundImage.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("grpBackgroundImage.BackgroundImage")));
            this.grpBackgroundImage.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.None;
            this.grpBackgroundImage.Controls.AddRange(new System.Windows.Forms.Control[] {
                this.lblStyleSetName,
                this.ultraGroupBox1,
                this.lvComponentRoles,
                this.txtStyleSetName,
                this.lblTextTrimming});
            this.grpBackgroundImage.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("grpBackgroundImage.Dock")));
            this.grpBackgroundImage.Enabled = ((bool)(resources.GetObject("grpBackgroundImage.Enabled")));
            this.grpBackgroundImage.Font = ((System.Drawing.Font)(resources.GetObject("grpBackgroundImage.Font")));
            this.grpBackgroundImage.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("grpBackgroundImage.ImeMode")));
            this.grpBackgroundImage.Location = ((System.Drawing.Point)(resources.GetObject("grpBackgroundImage.Location")));
            this.grpBackgroundImage.Name = "grpBackgroundImage";
            this.grpBackgroundImage.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("grpBackgroundImage.RightToLeft")));
            this.grpBackgroundImage.Size = ((System.Drawing.Size)(resources.GetObject("grpBackgroundImage.Size")));
            this.grpBackgroundImage.TabIndex = ((int)(resources.GetObject("grpBackgroundImage.TabIndex")));
            this.grpBackgroundImage.Text = resources.GetString("grpBackgroundImage.Text");
            this.grpBackgroundImage.Visible = ((bool)(resources.GetObject("grpBackgroundImage.Visible")));
            // 
            // lblStyleSetName
            // 
            this.lblStyleSetName.AccessibleDescription = ((string)(resources.GetObject("lblStyleSetName.AccessibleDescription")));
            this.lblStyleSetName.AccessibleName = ((string)(resources.GetObject("lblStyleSetName.AccessibleName")));
            this.lblStyleSetName.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("lblStyleSetName.Anchor")));
            appearance3.BackColor = System.Drawing.Color.Transparent;
            appearance3.FontData.BoldAsString = resources.GetString("resource.BoldAsString1");
            appearance3.FontData.ItalicAsString = resources.GetString("resource.ItalicAsString1");
            appearance3.FontData.Name = resources.GetString("resource.Name1");
            appearance3.FontData.SizeInPoints = ((float)(resources.GetObject("resource.SizeInPoints1")));
            appearance3.FontData.StrikeoutAsString = resources.GetString("resource.StrikeoutAsString1");
            appearance3.FontData.UnderlineAsString = resources.GetString("resource.UnderlineAsString1");
            appearance3.ForeColor = System.Drawing.Color.FromArgb(68, 73, 119);
            appearance3.TextHAlignAsString = resources.GetString("appearance3.TextHAlignAsString");
            appearance3.TextVAlignAsString = resources.GetString("appearance3.TextVAlignAsString");
            this.lblStyleSetName.Appearance = appearance3;
            this.lblStyleSetName.AutoSize = ((bool)(resources.GetObject("lblStyleSetName.AutoSize")));
            this.lblStyleSetName.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("lblStyleSetName.BackgroundImage")));
            this.lblStyleSetName.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("lblStyleSetName.Dock")));
            this.lblStyleSetName.Enabled = ((bool)(resources.GetObject("lblStyleSetName.Enabled")));
            this.lblStyleSetName.Font = ((System.Drawing.Font)(resources.GetObject("lblStyleSetName.Font")));
            this.lblStyleSetName.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("lblStyleSetName.ImeMode")));
            this.lblStyleSetName.Location = ((System.Drawing.Point)(resources.GetObject("lblStyleSetName.Location")));
            this.lblStyleSetName.Name = "lblStyleSetName";
            this.lblStyleSetName.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("lblStyleSetName.RightToLeft")));
            this.lblStyleSetName.Size = ((System.Drawing.Size)(resources.GetObject("lblStyleSetName.Size")));
            this.lblStyleSetName.TabIndex = ((int)(resources.GetObject("lblStyleSetName.TabIndex")));
            this.lblStyleSetName.Text = resources.GetString("lblStyleSetName.Text");
            this.lblStyleSetName.Visible = ((bool)(resources.GetObject("lblStyleSetName.Visible")));
            // 
            // ultraGroupBox1
            // 
            this.ultraGroupBox1.AccessibleDescription = ((string)(resources.GetObject("ultraGroupBox1.AccessibleDescription")));
            this.ultraGroupBox1.AccessibleName = ((string)(resources.GetObject("ultraGroupBox1.AccessibleName")));
            this.ultraGroupBox1.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("ultraGroupBox1.Anchor")));
            appearance4.BackColor = System.Drawing.Color.Transparent;
            appearance4.ImageBackground = ((System.Drawing.Bitmap)(resources.GetObject("appearance4.ImageBackground")));
            appearance4.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 21, 6, 6);
            appearance4.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            appearance4.TextHAlignAsString = resources.GetString("appearance4.TextHAlignAsString");
            appearance4.TextVAlignAsString = resources.GetString("appearance4.TextVAlignAsString");
            this.ultraGroupBox1.Appearance = appearance4;
            this.ultraGroupBox1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("ultraGroupBox1.BackgroundImage")));
            this.ultraGroupBox1.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.None;
            this.ultraGroupBox1.Controls.AddRange(new System.Windows.Forms.Control[] {
                this.lblInstructions,
                this.lblControlDefaults});
            this.ultraGroupBox1.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("ultraGroupBox1.Dock")));
            this.ultraGroupBox1.Enabled = ((bool)(resources.GetObject("ultraGroupBox1.Enabled")));
            this.ultraGroupBox1.Font = ((System.Drawing.Font)(resources.GetObject("ultraGroupBox1.Font")));
            this.ultraGroupBox1.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("ultraGroupBox1.ImeMode")));
            this.ultraGroupBox1.Location = ((System.Drawing.Point)(resources.GetObject("ultraGroupBox1.Location")));
            this.ultraGroupBox1.Name = "ultraGroupBox1";
            this.ultraGroupBox1.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("ultraGroupBox1.RightToLeft")));
            this.ultraGroupBox1.Size = ((System.Drawing.Size)(resources.GetObject("ultraGroupBox1.Size")));
            this.ultraGroupBox1.TabIndex = ((int)(resources.GetObject("ultraGroupBox1.TabIndex")));
            this.ultraGroupBox1.Text = resources.GetString("ultraGroupBox1.Text");
            this.ultraGroupBox1.Visible = ((bool)(resources.GetObject("ultraGroupBox1.Visible")));
            // 
            // lblInstructions
            // 
            this.lblInstructions.AccessibleDescription = ((string)(resources.GetObject("lblInstructions.AccessibleDescription")));
            this.lblInstructions.AccessibleName = ((string)(resources.GetObject("lblInstructions.AccessibleName")));
            this.lblInstructions.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("lblInstructions.Anchor")));
            appearance5.BackColor = System.Drawing.Color.Transparent;
            appearance5.FontData.BoldAsString = resources.GetString("resource.BoldAsString2");
            appearance5.FontData.ItalicAsString = resources.GetString("resource.ItalicAsString2");
            appearance5.FontData.Name = resources.GetString("resource.Name2");
            appearance5.FontData.SizeInPoints = ((float)(resources.GetObject("resource.SizeInPoints2")));
            appearance5.FontData.StrikeoutAsString = resources.GetString("resource.StrikeoutAsString2");
            appearance5.FontData.UnderlineAsString = resources.GetString("resource.UnderlineAsString2");
            appearance5.ForeColor = System.Drawing.Color.FromArgb(68, 73, 119);
            appearance5.TextHAlignAsString = resources.GetString("appearance5.TextHAlignAsString");
            appearance5.TextVAlignAsString = resources.GetString("appearance5.TextVAlignAsString");
            this.lblInstructions.Appearance = appearance5;
            this.lblInstructions.AutoSize = ((bool)(resources.GetObject("lblInstructions.AutoSize")));
            this.lblInstructions.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("lblInstructions.BackgroundImage")));
            this.lblInstructions.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("lblInstructions.Dock")));
            this.lblInstructions.Enabled = ((bool)(resources.GetObject("lblInstructions.Enabled")));
            this.lblInstructions.Font = ((System.Drawing.Font)(resources.GetObject("lblInstructions.Font")));
            this.lblInstructions.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("lblInstructions.ImeMode")));
            this.lblInstructions.Location = ((System.Drawing.Point)(resources.GetObject("lblInstructions.Location")));
            this.lblInstructions.Name = "lblInstructions";
            this.lblInstructions.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("lblInstructions.RightToLeft")));
            this.lblInstructions.Size = ((System.Drawing.Size)(resources.GetObject("lblInstructions.Size")));
            this.lblInstructions.TabIndex = ((int)(resources.GetObject("lblInstructions.TabIndex")));
            this.lblInstructions.Text = resources.GetString("lblInstructions.Text");
            this.lblInstructions.Visible = ((bool)(resources.GetObject("lblInstructions.Visible")));
            // 
            // lblControlDefaults
            // 
            this.lblControlDefaults.AccessibleDescription = ((string)(resources.GetObject("lblControlDefaults.AccessibleDescription")));
            this.lblControlDefaults.AccessibleName = ((string)(resources.GetObject("lblControlDefaults.AccessibleName")));
            this.lblControlDefaults.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("lblControlDefaults.Anchor")));
            appearance6.BackColor = System.Drawing.Color.Transparent;
            appearance6.FontData.BoldAsString = resources.GetString("resource.BoldAsString3");
            appearance6.FontData.ItalicAsString = resources.GetString("resource.ItalicAsString3");
            appearance6.FontData.Name = resources.GetString("resource.Name3");
            appearance6.FontData.SizeInPoints = ((float)(resources.GetObject("resource.SizeInPoints3")));
            appearance6.FontData.StrikeoutAsString = resources.GetString("resource.StrikeoutAsString3");
            appearance6.FontData.UnderlineAsString = resources.GetString("resource.UnderlineAsString3");
            appearance6.ForeColor = System.Drawing.Color.FromArgb(68, 73, 119);
            appearance6.TextHAlignAsString = resources.GetString("appearance6.TextHAlignAsString");
            appearance6.TextVAlignAsString = resources.GetString("appearance6.TextVAlignAsString");
            this.lblControlDefaults.Appearance = appearance6;
            this.lblControlDefaults.AutoSize = ((bool)(resources.GetObject("lblControlDefaults.AutoSize")));
            this.lblControlDefaults.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("lblControlDefaults.BackgroundImage")));
            this.lblControlDefaults.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("lblControlDefaults.Dock")));
            this.lblControlDefaults.Enabled = ((bool)(resources.GetObject("lblControlDefaults.Enabled")));
            this.lblControlDefaults.Font = ((System.Drawing.Font)(resources.GetObject("lblControlDefaults.Font")));
            this.lblControlDefaults.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("lblControlDefaults.ImeMode")));
            this.lblControlDefaults.Location = ((System.Drawing.Point)(resources.GetObject("lblControlDefaults.Location")));
            this.lblControlDefaults.Name = "lblControlDefaults";
            this.lblControlDefaults.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("lblControlDefaults.RightToLeft")));
            this.lblControlDefaults.Size = ((System.Drawing.Size)(resources.GetObject("lblControlDefaults.Size")));
            this.lblControlDefaults.TabIndex = ((int)(resources.GetObject("lblControlDefaults.TabIndex")));
            this.lblControlDefaults.Text = resources.GetString("lblControlDefaults.Text");
            this.lblControlDefaults.Visible = ((bool)(resources.GetObject("lblControlDefaults.Visible")));
            // 
            // lvComponentRoles
            // 
            this.lvComponentRoles.AccessibleDescription = ((string)(resources.GetObject("lvComponentRoles.AccessibleDescription")));
            this.lvComponentRoles.AccessibleName = ((string)(resources.GetObject("lvComponentRoles.AccessibleName")));
            this.lvComponentRoles.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("lvComponentRoles.Anchor")));
            this.lvComponentRoles.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("lvComponentRoles.BackgroundImage")));
            this.lvComponentRoles.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("lvComponentRoles.Dock")));
            this.lvComponentRoles.Enabled = ((bool)(resources.GetObject("lvComponentRoles.Enabled")));
            this.lvComponentRoles.Font = ((System.Drawing.Font)(resources.GetObject("lvComponentRoles.Font")));
            this.lvComponentRoles.ImageTransparentColor = System.Drawing.Color.Transparent;
            this.lvComponentRoles.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("lvComponentRoles.ImeMode")));
            this.lvComponentRoles.Location = ((System.Drawing.Point)(resources.GetObject("lvComponentRoles.Location1")));
            this.lvComponentRoles.Name = "lvComponentRoles";
            this.lvComponentRoles.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("lvComponentRoles.RightToLeft")));
            this.lvComponentRoles.Size = ((System.Drawing.Size)(resources.GetObject("lvComponentRoles.Size")));
            this.lvComponentRoles.TabIndex = ((int)(resources.GetObject("lvComponentRoles.TabIndex")));
            this.lvComponentRoles.Text = resources.GetString("lvComponentRoles.Text");
            this.lvComponentRoles.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.List;
            this.lvComponentRoles.ViewSettingsList.CheckBoxStyle = Infragistics.Win.UltraWinListView.CheckBoxStyle.CheckBox;
            this.lvComponentRoles.ViewSettingsList.MultiColumn = false;
            this.lvComponentRoles.Visible = ((bool)(resources.GetObject("lvComponentRoles.Visible")));
            this.lvComponentRoles.ItemCheckStateChanging += new Infragistics.Win.UltraWinListView.ItemCheckStateChangingEventHandler(this.lvComponentRoles_ItemCheckStateChanging);
            // 
            // txtStyleSetName
            // 
            this.txtStyleSetName.AccessibleDescription = ((string)(resources.GetObject("txtStyleSetName.AccessibleDescription")));
            this.txtStyleSetName.AccessibleName = ((string)(resources.GetObject("txtStyleSetName.AccessibleName")));
            this.txtStyleSetName.AlwaysInEditMode = true;
            this.txtStyleSetName.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("txtStyleSetName.Anchor")));
            this.txtStyleSetName.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("txtStyleSetName.BackgroundImage")));
            this.txtStyleSetName.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("txtStyleSetName.Dock")));
            this.txtStyleSetName.Enabled = ((bool)(resources.GetObject("txtStyleSetName.Enabled")));
            this.txtStyleSetName.Font = ((System.Drawing.Font)(resources.GetObject("txtStyleSetName.Font")));
            this.txtStyleSetName.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("txtStyleSetName.ImeMode")));
            this.txtStyleSetName.Location = ((System.Drawing.Point)(resources.GetObject("txtStyleSetName.Location")));
            this.txtStyleSetName.Multiline = ((bool)(resources.GetObject("txtStyleSetName.Multiline")));
            this.txtStyleSetName.Name = "txtStyleSetName";
            this.txtStyleSetName.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("txtStyleSetName.RightToLeft")));
            this.txtStyleSetName.Size = ((System.Drawing.Size)(resources.GetObject("txtStyleSetName.Size")));
            this.txtStyleSetName.TabIndex = ((int)(resources.GetObject("txtStyleSetName.TabIndex")));
            this.txtStyleSetName.Text = resources.GetString("txtStyleSetName.Text");
            this.txtStyleSetName.Visible = ((bool)(resources.GetObject("txtStyleSetName.Visible")));
            this.txtStyleSetName.Validating += new System.ComponentModel.CancelEventHandler(this.txtStyleSetName_Validating);
            // 
            // lblTextTrimming
            // 
            this.lblTextTrimming.AccessibleDescription = ((string)(resources.GetObject("lblTextTrimming.AccessibleDescription")));
            this.lblTextTrimming.AccessibleName = ((string)(resources.GetObject("lblTextTrimming.AccessibleName")));
            this.lblTextTrimming.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("lblTextTrimming.Anchor")));
            appearance7.BackColor = System.Drawing.Color.Transparent;
            appearance7.FontData.BoldAsString = resources.GetString("resource.BoldAsString4");
            appearance7.FontData.ItalicAsString = resources.GetString("resource.ItalicAsString4");
            appearance7.FontData.Name = resources.GetString("resource.Name4");
            appearance7.FontData.SizeInPoints = ((float)(resources.GetObject("resource.SizeInPoints4")));
            appearance7.FontData.StrikeoutAsString = resources.GetString("resource.StrikeoutAsString4");
            appearance7.FontData.UnderlineAsString = resources.GetString("resource.UnderlineAsString4");
            appearance7.ForeColor = System.Drawing.Color.FromArgb(68, 73, 119);
            appearance7.TextHAlignAsString = resources.GetString("appearance7.TextHAlignAsString");
            appearance7.TextVAlignAsString = resources.GetString("appearance7.TextVAlignAsString");
            this.lblTextTrimming.Appearance = appearance7;
            this.lblTextTrimming.AutoSize = ((bool)(resources.GetObject("lblTextTrimming.AutoSize")));
            this.lblTextTrimming.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("lblTextTrimming.BackgroundImage")));
            this.lblTextTrimming.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("lblTextTrimming.Dock")));
            this.lblTextTrimming.Enabled = ((bool)(resources.GetObject("lblTextTrimming.Enabled")));
            this.lblTextTrimming.Font = ((System.Drawing.Font)(resources.GetObject("lblTextTrimming.Font")));
            this.lblTextTrimming.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("lblTextTrimming.ImeMode")));
            this.lblTextTrimming.Location = ((System.Drawing.Point)(resources.GetObject("lblTextTrimming.Location")));
            this.lblTextTrimming.Name = "lblTextTrimming";
            this.lblTextTrimming.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("lblTextTrimming.RightToLeft")));
            this.lblTextTrimming.Size = ((System.Drawing.Size)(resources.GetObject("lblTextTrimming.Size")));
            this.lblTextTrimming.TabIndex = ((int)(resources.GetObject("lblTextTrimming.TabIndex")));
            this.lblTextTrimming.Text = resources.GetString("lblTextTrimming.Text");
            this.lblTextTrimming.Visible = ((bool)(resources.GetObject("lblTextTrimming.Visible")));
            // 
            // splitter1
            // 
            this.splitter1.AccessibleDescription = ((string)(resources.GetObject("splitter1.AccessibleDescription")));
            this.splitter1.AccessibleName = ((string)(resources.GetObject("splitter1.AccessibleName")));
            this.splitter1.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("splitter1.Anchor")));
            this.splitter1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("splitter1.BackgroundImage")));
            this.splitter1.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("splitter1.Dock")));
            this.splitter1.Enabled = ((bool)(resources.GetObject("splitter1.Enabled")));
            this.splitter1.Font = ((System.Drawing.Font)(resources.GetObject("splitter1.Font")));
            this.splitter1.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("splitter1.ImeMode")));
            this.splitter1.Location = ((System.Drawing.Point)(resources.GetObject("splitter1.Location")));
            this.splitter1.MinExtra = ((int)(resources.GetObject("splitter1.MinExtra")));
            this.splitter1.MinSize = ((int)(resources.GetObject("splitter1.MinSize")));
            this.splitter1.Name = "splitter1";
            this.splitter1.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("splitter1.RightToLeft")));
            this.splitter1.Size = ((System.Drawing.Size)(resources.GetObject("splitter1.Size")));
            this.splitter1.TabIndex = ((int)(resources.GetObject("splitter1.TabIndex")));
            this.splitter1.TabStop = false;
            this.splitter1.Visible = ((bool)(resources.GetObject("splitter1.Visible")));
            // 
            // pnlStyleSetList
            // 
            this.pnlStyleSetList.AccessibleDescription = ((string)(resources.GetObject("pnlStyleSetList.AccessibleDescription")));
            this.pnlStyleSetList.AccessibleName = ((string)(resources.GetObject("pnlStyleSetList.AccessibleName")));
            this.pnlStyleSetList.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("pnlStyleSetList.Anchor")));
            this.pnlStyleSetList.AutoScroll = ((bool)(resources.GetObject("pnlStyleSetList.AutoScroll")));
            this.pnlStyleSetList.AutoScrollMargin = ((System.Drawing.Size)(resources.GetObject("pnlStyleSetList.AutoScrollMargin")));
            this.pnlStyleSetList.AutoScrollMinSize = ((System.Drawing.Size)(resources.GetObject("pnlStyleSetList.AutoScrollMinSize")));
            this.pnlStyleSetList.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("pnlStyleSetList.BackgroundImage")));
            this.pnlStyleSetList.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("pnlStyleSetList.Dock")));
            this.pnlStyleSetList.Enabled = ((bool)(resources.GetObject("pnlStyleSetList.Enabled")));
            this.pnlStyleSetList.Font = ((System.Drawing.Font)(resources.GetObject("pnlStyleSetList.Font")));
            this.pnlStyleSetList.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("pnlStyleSetList.ImeMode")));
            this.pnlStyleSetList.Location = ((System.Drawing.Point)(resources.GetObject("pnlStyleSetList.Location")));
            this.pnlStyleSetList.Name = "pnlStyleSetList";
            this.pnlStyleSetList.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("pnlStyleSetList.RightToLeft")));
            this.pnlStyleSetList.Size = ((System.Drawing.Size)(resources.GetObject("pnlStyleSetList.Size")));
            this.pnlStyleSetList.TabIndex = ((int)(resources.GetObject("pnlStyleSetList.TabIndex")));
            this.pnlStyleSetList.Text = resources.GetString("pnlStyleSetList.Text");
            this.pnlStyleSetList.Visible = ((bool)(resources.GetObject("pnlStyleSetList.Visible")));
            // 
            // btnCancel
            // 
            this.btnCancel.AccessibleDescription = ((string)(resources.GetObject("btnCancel.AccessibleDescription")));
            this.btnCancel.AccessibleName = ((string)(resources.GetObject("btnCancel.AccessibleName")));
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("btnCancel.Anchor")));
            appearance8.BorderColor = System.Drawing.Color.Transparent;
            appearance8.ForeColor = System.Drawing.Color.FromArgb(21, 28, 85);
            appearance8.ImageBackground = ((System.Drawing.Bitmap)(resources.GetObject("appearance8.ImageBackground")));
            appearance8.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
            appearance8.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            appearance8.TextHAlignAsString = resources.GetString("appearance8.TextHAlignAsString");
            appearance8.TextVAlignAsString = resources.GetString("appearance8.TextVAlignAsString");
            this.btnCancel.Appearance = appearance8;
            this.btnCancel.AutoSize = ((bool)(resources.GetObject("btnCancel.AutoSize")));
            this.btnCancel.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnCancel.BackgroundImage")));
            this.btnCancel.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat;
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("btnCancel.Dock")));
            this.btnCancel.Enabled = ((bool)(resources.GetObject("btnCancel.Enabled")));
            this.btnCancel.Font = ((System.Drawing.Font)(resources.GetObject("btnCancel.Font")));
            appearance9.BorderColor = System.Drawing.Color.Transparent;
            appearance9.ImageBackground = ((System.Drawing.Bitmap)(resources.GetObject("appearance9.ImageBackground")));
            appearance9.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
            appearance9.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            appearance9.TextHAlignAsString = resources.GetString("appearance9.TextHAlignAsString");
            appearance9.TextVAlignAsString = resources.GetString("appearance9.TextVAlignAsString");
            this.btnCancel.HotTrackAppearance = appearance9;
            this.btnCancel.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("btnCancel.ImeMode")));
            this.btnCancel.Location = ((System.Drawing.Point)(resources.GetObject("btnCancel.Location")));
            this.btnCancel.Name = "btnCancel";
            appearance10.BorderColor = System.Drawing.Color.Transparent;
            appearance10.TextHAlignAsString = resources.GetString("appearance10.TextHAlignAsString");
            appearance10.TextVAlignAsString = resources.GetString("appearance10.TextVAlignAsString");
            this.btnCancel.PressedAppearance = appearance10;
            this.btnCancel.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("btnCancel.RightToLeft")));
            this.btnCancel.ShowFocusRect = false;
            this.btnCancel.ShowOutline = false;
            this.btnCancel.Size = ((System.Drawing.Size)(resources.GetObject("btnCancel.Size")));
            this.btnCancel.TabIndex = ((int)(resources.GetObject("btnCancel.TabIndex")));
            this.btnCancel.Text = resources.GetString("btnCancel.Text");
            this.btnCancel.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            this.btnCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.btnCancel.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this.btnCancel.Visible = ((bool)(resources.GetObject("btnCancel.Visible")));
            // 
            // btnOK
            // 
            this.btnOK.AccessibleDescription = ((string)(resources.GetObject("btnOK.AccessibleDescription")));
            this.btnOK.AccessibleName = ((string)(resources.GetObject("btnOK.AccessibleName")));
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("btnOK.Anchor")));
            appearance11.BorderColor = System.Drawing.Color.Transparent;
            appearance11.ForeColor = System.Drawing.Color.FromArgb(21, 28, 85);
            appearance11.ImageBackground = ((System.Drawing.Bitmap)(resources.GetObject("appearance11.ImageBackground")));
            appearance11.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
            appearance11.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            appearance11.TextHAlignAsString = resources.GetString("appearance11.TextHAlignAsString");
            appearance11.TextVAlignAsString = resources.GetString("appearance11.TextVAlignAsString");
            this.btnOK.Appearance = appearance11;
            this.btnOK.AutoSize = ((bool)(resources.GetObject("btnOK.AutoSize")));
            this.btnOK.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnOK.BackgroundImage")));
            this.btnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat;
            this.btnOK.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("btnOK.Dock")));
            this.btnOK.Enabled = ((bool)(resources.GetObject("btnOK.Enabled")));
            this.btnOK.Font = ((System.Drawing.Font)(resources.GetObject("btnOK.Font")));
            appearance12.BorderColor = System.Drawing.Color.Transparent;
            appearance12.ImageBackground = ((System.Drawing.Bitmap)(resources.GetObject("appearance12.ImageBackground")));
            appearance12.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
            appearance12.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            appearance12.TextHAlignAsString = resources.GetString("appearance12.TextHAlignAsString");
            appearance12.TextVAlignAsString = resources.GetString("appearance12.TextVAlignAsString");
            this.btnOK.HotTrackAppearance = appearance12;
            this.btnOK.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("btnOK.ImeMode")));
            this.btnOK.Location = ((System.Drawing.Point)(resources.GetObject("btnOK.Location")));
            this.btnOK.Name = "btnOK";
            appearance13.BorderColor = System.Drawing.Color.Transparent;
            appearance13.TextHAlignAsString = resources.GetString("appearance13.TextHAlignAsString");
            appearance13.TextVAlignAsString = resources.GetString("appearance13.TextVAlignAsString");
            this.btnOK.PressedAppearance = appearance13;
            this.btnOK.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("btnOK.RightToLeft")));
            this.btnOK.ShowFocusRect = false;
            this.btnOK.ShowOutline = false;
            this.btnOK.Size = ((System.Drawing.Size)(resources.GetObject("btnOK.Size")));
            this.btnOK.TabIndex = ((int)(resources.GetObject("btnOK.TabIndex")));
            this.btnOK.Text = resources.GetString("btnOK.Text");
            this.btnOK.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            this.btnOK.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.btnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this.btnOK.Visible = ((bool)(resources.GetObject("btnOK.Visible")));
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // ultraToolbarsManager1
            // 
            appearance14.BackColor = System.Drawing.Color.Transparent;
            appearance14.ForeColor = System.Drawing.Color.White;
            appearance14.TextHAlignAsString = resources.GetString("appearance14.TextHAlignAsString");
            appearance14.TextVAlignAsString = resources.GetString("appearance14.TextVAlignAsString");
            this.ultraToolbarsManager1.Appearance = appearance14;
            this.ultraToolbarsManager1.DesignerFlags = 0;
            appearance15.ImageBackground = ((System.Drawing.Bitmap)(resources.GetObject("appearance15.ImageBackground")));
            appearance15.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(0, 0, 229, 33);
            appearance15.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            appearance15.TextHAlignAsString = resources.GetString("appearance15.TextHAlignAsString");
            appearance15.TextVAlignAsString = resources.GetString("appearance15.TextVAlignAsString");
            this.ultraToolbarsManager1.DockAreaAppearance = appearance15;
            this.ultraToolbarsManager1.DockWithinContainer = this;
            this.ultraToolbarsManager1.DockWithinContainerBaseType = typeof(System.Windows.Forms.Form);
            this.ultraToolbarsManager1.ImageSizeSmall = new System.Drawing.Size(16, 40);
            this.ultraToolbarsManager1.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.ultraToolbarsManager1.LockToolbars = true;
            this.ultraToolbarsManager1.RuntimeCustomizationOptions = Infragistics.Win.UltraWinToolbars.RuntimeCustomizationOptions.None;
            this.ultraToolbarsManager1.ShowFullMenusDelay = 500;
            this.ultraToolbarsManager1.ShowMenuShadows = Infragistics.Win.DefaultableBoolean.False;
            this.ultraToolbarsManager1.ShowQuickCustomizeButton = false;
            ultraToolbar1.DockedColumn = 0;
            ultraToolbar1.DockedRow = 0;
            ultraToolbar1.NonInheritedTools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
                buttonTool1,
                buttonTool2});
            ultraToolbar1.Settings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText;
            ultraToolbar1.Text = resources.GetString("ultraToolbar1.Text");
            this.ultraToolbarsManager1.Toolbars.AddRange(new Infragistics.Win.UltraWinToolbars.UltraToolbar[] {
                ultraToolbar1});
            appearance16.BackColor = System.Drawing.Color.Transparent;
            appearance16.BackColor2 = System.Drawing.Color.Transparent;
            appearance16.BorderColor = System.Drawing.Color.Transparent;
            appearance16.Cursor = System.Windows.Forms.Cursors.Hand;
            appearance16.TextHAlignAsString = resources.GetString("appearance16.TextHAlignAsString");
            appearance16.TextVAlignAsString = resources.GetString("appearance16.TextVAlignAsString");
            this.ultraToolbarsManager1.ToolbarSettings.HotTrackAppearance = appearance16;
            appearance17.BackColor = System.Drawing.Color.Transparent;
            appearance17.BackColor2 = System.Drawing.Color.Transparent;
            appearance17.BorderColor = System.Drawing.Color.Transparent;
            appearance17.TextHAlignAsString = resources.GetString("appearance17.TextHAlignAsString");
            appearance17.TextVAlignAsString = resources.GetString("appearance17.TextVAlignAsString");
            this.ultraToolbarsManager1.ToolbarSettings.PressedAppearance = appearance17;
            appearance18.Image = ((System.Drawing.Bitmap)(resources.GetObject("appearance18.Image")));
            appearance18.TextHAlignAsString = resources.GetString("appearance18.TextHAlignAsString");
            appearance18.TextVAlignAsString = resources.GetString("appearance18.TextVAlignAsString");
            buttonTool3.SharedProps.AppearancesSmall.Appearance = appearance18;
            buttonTool3.SharedProps.Caption = resources.GetString("resource.Caption");
            buttonTool3.SharedProps.Category = resources.GetString("resource.Category");
            buttonTool3.SharedProps.CustomizerCaption = resources.GetString("resource.CustomizerCaption");
            buttonTool3.SharedProps.CustomizerDescription = resources.GetString("resource.CustomizerDescription");
            buttonTool3.SharedProps.ToolTipText = resources.GetString("resource.ToolTipText");
            buttonTool3.SharedProps.ToolTipTextFormatted = resources.GetString("resource.ToolTipTextFormatted");
            buttonTool3.SharedProps.ToolTipTitle = resources.GetString("resource.ToolTipTitle");
            appearance19.Image = ((System.Drawing.Bitmap)(resources.GetObject("appearance19.Image")));
            appearance19.TextHAlignAsString = resources.GetString("appearance19.TextHAlignAsString");
            appearance19.TextVAlignAsString = resources.GetString("appearance19.TextVAlignAsString");
            buttonTool4.SharedProps.AppearancesSmall.Appearance = appearance19;
            buttonTool4.SharedProps.Caption = resources.GetString("resource.Caption1");
            buttonTool4.SharedProps.Category = resources.GetString("resource.Category1");
            buttonTool4.SharedProps.CustomizerCaption = resources.GetString("resource.CustomizerCaption1");
            buttonTool4.SharedProps.CustomizerDescription = resources.GetString("resource.CustomizerDescription1");
            buttonTool4.SharedProps.ToolTipText = resources.GetString("resource.ToolTipText1");
            buttonTool4.SharedProps.ToolTipTextFormatted = resources.GetString("resource.ToolTipTextFormatted1");
            buttonTool4.SharedProps.ToolTipTitle = resources.GetString("resource.ToolTipTitle1");
            this.ultraToolbarsManager1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
                buttonTool3,
                buttonTool4});
            this.ultraToolbarsManager1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this.ultraToolbarsManager1.ToolClick += new Infragistics.Win.UltraWinToolbars.ToolClickEventHandler(this.ultraToolbarsManager1_ToolClick);
            // 
            // _StyleSetListDropDown_Toolbars_Dock_Area_Top
            // 
            this._StyleSetListDropDown_Toolbars_Dock_Area_Top.AccessibleDescription = ((string)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Top.AccessibleDescription")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Top.AccessibleName = ((string)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Top.AccessibleName")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._StyleSetListDropDown_Toolbars_Dock_Area_Top.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Top.Anchor")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(200, 202, 206);
            this._StyleSetListDropDown_Toolbars_Dock_Area_Top.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Top.BackgroundImage")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top;
            this._StyleSetListDropDown_Toolbars_Dock_Area_Top.Enabled = ((bool)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Top.Enabled")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.Color.White;
            this._StyleSetListDropDown_Toolbars_Dock_Area_Top.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Top.ImeMode")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Top.Location = ((System.Drawing.Point)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Top.Location")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Top.Name = "_StyleSetListDropDown_Toolbars_Dock_Area_Top";
            this._StyleSetListDropDown_Toolbars_Dock_Area_Top.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Top.RightToLeft")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Top.Size = ((System.Drawing.Size)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Top.Size")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Top.Text = resources.GetString("_StyleSetListDropDown_Toolbars_Dock_Area_Top.Text");
            this._StyleSetListDropDown_Toolbars_Dock_Area_Top.ToolbarsManager = this.ultraToolbarsManager1;
            this._StyleSetListDropDown_Toolbars_Dock_Area_Top.Visible = ((bool)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Top.Visible")));
            // 
            // _StyleSetListDropDown_Toolbars_Dock_Area_Bottom
            // 
            this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.AccessibleDescription = ((string)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Bottom.AccessibleDescription")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.AccessibleName = ((string)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Bottom.AccessibleName")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Bottom.Anchor")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(200, 202, 206);
            this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Bottom.BackgroundImage")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom;
            this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.Enabled = ((bool)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Bottom.Enabled")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.Color.White;
            this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Bottom.ImeMode")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.Location = ((System.Drawing.Point)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Bottom.Location")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.Name = "_StyleSetListDropDown_Toolbars_Dock_Area_Bottom";
            this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Bottom.RightToLeft")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.Size = ((System.Drawing.Size)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Bottom.Size")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.Text = resources.GetString("_StyleSetListDropDown_Toolbars_Dock_Area_Bottom.Text");
            this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.ToolbarsManager = this.ultraToolbarsManager1;
            this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.Visible = ((bool)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Bottom.Visible")));
            // 
            // _StyleSetListDropDown_Toolbars_Dock_Area_Left
            // 
            this._StyleSetListDropDown_Toolbars_Dock_Area_Left.AccessibleDescription = ((string)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Left.AccessibleDescription")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Left.AccessibleName = ((string)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Left.AccessibleName")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._StyleSetListDropDown_Toolbars_Dock_Area_Left.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Left.Anchor")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(200, 202, 206);
            this._StyleSetListDropDown_Toolbars_Dock_Area_Left.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Left.BackgroundImage")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left;
            this._StyleSetListDropDown_Toolbars_Dock_Area_Left.Enabled = ((bool)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Left.Enabled")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.Color.White;
            this._StyleSetListDropDown_Toolbars_Dock_Area_Left.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Left.ImeMode")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Left.Location = ((System.Drawing.Point)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Left.Location")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Left.Name = "_StyleSetListDropDown_Toolbars_Dock_Area_Left";
            this._StyleSetListDropDown_Toolbars_Dock_Area_Left.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Left.RightToLeft")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Left.Size = ((System.Drawing.Size)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Left.Size")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Left.Text = resources.GetString("_StyleSetListDropDown_Toolbars_Dock_Area_Left.Text");
            this._StyleSetListDropDown_Toolbars_Dock_Area_Left.ToolbarsManager = this.ultraToolbarsManager1;
            this._StyleSetListDropDown_Toolbars_Dock_Area_Left.Visible = ((bool)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Left.Visible")));
            // 
            // _StyleSetListDropDown_Toolbars_Dock_Area_Right
            // 
            this._StyleSetListDropDown_Toolbars_Dock_Area_Right.AccessibleDescription = ((string)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Right.AccessibleDescription")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Right.AccessibleName = ((string)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Right.AccessibleName")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._StyleSetListDropDown_Toolbars_Dock_Area_Right.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Right.Anchor")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(200, 202, 206);
            this._StyleSetListDropDown_Toolbars_Dock_Area_Right.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Right.BackgroundImage")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right;
            this._StyleSetListDropDown_Toolbars_Dock_Area_Right.Enabled = ((bool)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Right.Enabled")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.Color.White;
            this._StyleSetListDropDown_Toolbars_Dock_Area_Right.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Right.ImeMode")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Right.Location = ((System.Drawing.Point)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Right.Location")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Right.Name = "_StyleSetListDropDown_Toolbars_Dock_Area_Right";
            this._StyleSetListDropDown_Toolbars_Dock_Area_Right.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Right.RightToLeft")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Right.Size = ((System.Drawing.Size)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Right.Size")));
            this._StyleSetListDropDown_Toolbars_Dock_Area_Right.Text = resources.GetString("_StyleSetListDropDown_Toolbars_Dock_Area_Right.Text");
            this._StyleSetListDropDown_Toolbars_Dock_Area_Right.ToolbarsManager = this.ultraToolbarsManager1;
            this._StyleSetListDropDown_Toolbars_Dock_Area_Right.Visible = ((bool)(resources.GetObject("_StyleSetListDropDown_Toolbars_Dock_Area_Right.Visible")));
            // 
            // StyleSetManagerDialog
            // 
            this.AcceptButton = this.btnOK;
            this.AccessibleDescription = ((string)(resources.GetObject("$this.AccessibleDescription")));
            this.AccessibleName = ((string)(resources.GetObject("$this.AccessibleName")));
            this.Anchor = ((System.Windows.Forms.AnchorStyles)(resources.GetObject("$this.Anchor")));
            this.AutoScaleBaseSize = ((System.Drawing.Size)(resources.GetObject("$this.AutoScaleBaseSize")));
            this.AutoScroll = ((bool)(resources.GetObject("$this.AutoScroll")));
            this.AutoScrollMargin = ((System.Drawing.Size)(resources.GetObject("$this.AutoScrollMargin")));
            this.AutoScrollMinSize = ((System.Drawing.Size)(resources.GetObject("$this.AutoScrollMinSize")));
            this.BackColor = System.Drawing.Color.FromArgb(200, 202, 206);
            this.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("$this.BackgroundImage")));
            this.CancelButton = this.btnCancel;
            this.ClientSize = ((System.Drawing.Size)(resources.GetObject("$this.ClientSize")));
            this.ControlBox = false;
            this.Controls.AddRange(new System.Windows.Forms.Control[] {
                this.StyleSetPropertiesDialog_Fill_Panel,
                this.btnOK,
                this.btnCancel,
                this._StyleSetListDropDown_Toolbars_Dock_Area_Right,
                this._StyleSetListDropDown_Toolbars_Dock_Area_Left,
                this._StyleSetListDropDown_Toolbars_Dock_Area_Top,
                this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom});
            this.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("$this.Dock")));
            this.Enabled = ((bool)(resources.GetObject("$this.Enabled")));
            this.Font = ((System.Drawing.Font)(resources.GetObject("$this.Font")));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("$this.ImeMode")));
            this.Location = ((System.Drawing.Point)(resources.GetObject("$this.Location")));
            this.MaximizeBox = false;
            this.MaximumSize = ((System.Drawing.Size)(resources.GetObject("$this.MaximumSize")));
            this.MinimumSize = ((System.Drawing.Size)(resources.GetObject("$this.MinimumSize")));
            this.Name = "StyleSetManagerDialog";
            this.RightToLeft = ((System.Windows.Forms.RightToLeft)(resources.GetObject("$this.RightToLeft")));
            this.StartPosition = ((System.Windows.Forms.FormStartPosition)(resources.GetObject("$this.StartPosition")));
            this.Text = resources.GetString("$this.Text");
            this.Visible = ((bool)(resources.GetObject("$this.Visible")));
            this.StyleSetPropertiesDialog_Fill_Panel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.grpBackgroundImage)).EndInit();
            this.grpBackgroundImage.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ultraGroupBox1)).EndInit();
            this.ultraGroupBox1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.lvComponentRoles)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtStyleSetName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion // Windows Form Designer generated code

        #region InitializeUI
        /// <summary>
        /// The first read of StyleSetList here creates the list and subscribes to its selection
        /// event. The captions set here are replaced by LocalizeStrings when the form loads.
        /// </summary>
        private void InitializeUI()
        {
            this.ultraToolbarsManager1.Tools["Add"].SharedProps.Caption = LocalizedStrings.ToolbarButton_StyleSet_Add;
            this.ultraToolbarsManager1.Tools["Remove"].SharedProps.Caption = LocalizedStrings.ToolbarButton_StyleSet_Remove;

            this.pnlStyleSetList.Controls.Add(this.StyleSetList);
            this.StyleSetList.Dock = DockStyle.Fill;
        }
        #endregion // InitializeUI

        #region LocalizeStrings
        /// <summary>
        /// Runs from OnLoad, after the designer resources and InitializeUI, so these texts win over
        /// both.
        /// </summary>
        private void LocalizeStrings() 
        {
            // group box texts
            this.lblExistingStyleSets.Text = SR.GetString( "StyleSetManager_ExistingStyleSets_Label" );
            this.lblStyleSetName.Text = SR.GetString( "StyleSetManager_StyleSetName_Label" );
            this.lblInstructions.Text = SR.GetString( "StyleSetManager_ControlsInfo_Label" );
            this.lblControlDefaults.Text = SR.GetString( "StyleSetManager_Controls_Label" );
            this.lblTextTrimming.Text = SR.GetString( "StyleSetManager_SelectedStyleSet_Label" );

            // buttons
            this.btnCancel.Text = SR.GetString( "StyleSetManager_Button_Cancel" );
            this.btnOK.Text = SR.GetString( "StyleSetManager_Button_OK" );

            this.ultraToolbarsManager1.Tools["Add"].SharedProps.Caption = SR.GetString( "StyleSetManager_Button_Add" );
            this.ultraToolbarsManager1.Tools["Remove"].SharedProps.Caption = SR.GetString( "StyleSetManager_Button_Remove" );

            //dialog
            this.Text = SR.GetString( "StyleSetManager_Dialog_Title" );
        } 
        #endregion // LocalizeStrings

        #region EnableControls
        /// <summary>
        /// Name box and role list are editable only while a set is selected; called on load and
        /// after every committed selection.
        /// </summary>
        private void EnableControls() 
        {
            bool enable = (this.SelectedStyleSet != null);

            this.txtStyleSetName.Enabled = enable;
            this.lvComponentRoles.Enabled = enable;
        } 
        #endregion // EnableControls

        #region ClearProperties
        /// <summary>
        /// Empties the name and unchecks every role under the isPopulating guard, so no rename is
        /// attempted on a blank name.
        /// </summary>
        private void ClearProperties()
        {
            bool previousPopulating = this.isPopulating;
            this.isPopulating = true;
            try
            {
                this.txtStyleSetName.Text = string.Empty;

                foreach (UltraListViewItem item in this.lvComponentRoles.Items)
                    item.CheckState = CheckState.Unchecked;
            }
            finally
            {
                this.isPopulating = previousPopulating;
            }

        } 
        #endregion // ClearProperties

        #region PopulateComponentsList
        /// <summary>
        /// Rebuilds one item per role, skipping roles whose name is null or empty, and keys the
        /// item by that name. The Tag holds the ComponentRoleInfo that PopulateProperties and
        /// btnOK_Click cast back, and the image comes from Utils.GetRoleImage.
        /// </summary>
        private void PopulateComponentsList()
        {
            bool previousPopulating = this.isPopulating;
            this.isPopulating = true;
            try
            {
                this.lvComponentRoles.Items.Clear();

                UltraListViewItem item;

                foreach (ComponentRoleInfo info in this.ApplicationStyleLibrary.ComponentRoles)
                {
                    if (info.Name != null && info.Name.Length > 0)
                    {
                        item = lvComponentRoles.Items.Add(info.Name, info.Name);
                        item.Tag = info;
                        item.Appearance.Image = Utils.GetRoleImage(info, info.Name);
                    }
                }
            }
            finally
            {
                isPopulating = previousPopulating;
            }
        }
        #endregion // PopulateComponentsList

        #region PopulateProperties
        /// <summary>
        /// Fills the name box and the checks from the selected set, or clears them when none is
        /// selected. It also rewrites each role's Enabled flag, which btnOK_Click later reads to
        /// decide which unchecked roles still have files to remove.
        /// </summary>
        private void PopulateProperties()
        {
            bool previousPopulating = this.isPopulating;
            this.isPopulating = true;
            try
            {

                StyleSetSettings styleSetSettings = this.SelectedStyleSet;

                if (styleSetSettings == null)
                {
                    ClearProperties();
                }
                else
                {
                    this.txtStyleSetName.Text = styleSetSettings.Name;

                    foreach (UltraListViewItem item in this.lvComponentRoles.Items)
                    {
                        ComponentRoleInfo info = item.Tag as ComponentRoleInfo;
                        // A role is enabled in the selected set when the set holds its CSS file,
                        // and its check shows that.
                        info.Enabled = System.IO.File.Exists( System.IO.Path.Combine( styleSetSettings.FolderPath, info.StyleInfoHelper.CssFileName ) );
                        if (info.Enabled)
                            item.CheckState = CheckState.Checked;
                        else
                            item.CheckState = CheckState.Unchecked;
                    }
                }
            }
            finally
            {
                this.isPopulating = previousPopulating;
            }

        }
        #endregion // PopulateProperties

        #region SetApplicationStyleLibrary
        /// <summary>
        /// Points the list at the support object's library, reloads its entries, then rebuilds the
        /// role items, so the roles reflect the library as it is when the dialog is shown.
        /// </summary>
        internal void SetApplicationStyleLibrary()
        {
            this.StyleSetList.ApplicationStyleLibrary = this.AppStylistSupport.ApplicationStyleLibrary;
            this.StyleSetList.RefreshList();
            PopulateComponentsList();
        } 
        #endregion // SetApplicationStyleLibrary

        #region ShowDialog
        /// <summary>
        /// Hides Form.ShowDialog so every opening first reloads the library. The flag is stored
        /// before the modal call so OnLoad can read it, and the owner is the support object's
        /// OwningWindow.
        /// </summary>
        public new DialogResult ShowDialog(bool createNewStyleSet)
        {
            this.SetApplicationStyleLibrary();
            this.createNewStyleSet = createNewStyleSet;
            return base.ShowDialog(this.AppStylistSupport.OwningWindow);
        } 
        #endregion // ShowDialog

        #region NewStyleSet
        /// <summary>
        /// The list is refreshed before selecting the new set so that the set is already among its
        /// entries when it is selected.
        /// </summary>
        private StyleSetSettings NewStyleSet()
        {
            StyleSetSettings styleSetSettings = this.AppStylistSupport.NewStyleSet();
            this.StyleSetList.RefreshList();
            this.StyleSetList.SelectedStyleSet = styleSetSettings;
            return styleSetSettings;
        } 
        #endregion // NewStyleSet

        #region VerifyHasSelectedStyleSet
        private void VerifyHasSelectedStyleSet()
        {
            this.StyleSetList.VerifyHasSelectedStyleSet();
        }
        #endregion // VerifyHasSelectedStyleSet

        #region DeleteStyleSet
        /// <summary>
        /// Removal and the selection that follows it are handled entirely by the list.
        /// </summary>
        private void DeleteStyleSet()
        {
            this.StyleSetList.DeleteStyleSet();
        }
        #endregion // DeleteStyleSet

        #region SelectedStyleSet
        /// <summary>
        /// The dialog keeps no selection of its own; reads and writes both go to StyleSetList.
        /// </summary>
        internal StyleSetSettings SelectedStyleSet
        {
            get { return this.StyleSetList.SelectedStyleSet; }
            set { this.StyleSetList.SelectedStyleSet = value; }
        }

        #endregion // SelectedStyleSet

        #region AppStylistSupport
        internal AppStylistSupport AppStylistSupport
        {
            get { return this.appStylistSupport; }
        } 
        #endregion // AppStylistSupport

        #region ApplicationStyleLibrary
        private ApplicationStyleLibrary ApplicationStyleLibrary
        {
            get { return this.AppStylistSupport.ApplicationStyleLibrary; }
        } 
        #endregion // ApplicationStyleLibrary

        #region StyleSetList
        /// <summary>
        /// Created once and subscribed to StyleSetSelectionCommitted once, so the handler is never
        /// attached twice.
        /// </summary>
        private StyleSetList StyleSetList
        {
            get
            {
                if (this.styleSetList == null)
                {
                    this.styleSetList = new StyleSetList();
                    this.styleSetList.AppStylistSupport = this.AppStylistSupport;
                    this.styleSetList.StyleSetSelectionCommitted += new StyleSetSelectionCommittedEventHandler( this.StyleSetList_StyleSetSelectionCommitted );
                }
                return this.styleSetList;
            }
        } 
        #endregion // StyleSetList

        #region Event Handlers

        #region OnLoad
        /// <summary>
        /// Runs after ShowDialog has stored createNewStyleSet. The selection is cleared before one
        /// is chosen, and EnableControls runs last so the controls match the final selection.
        /// </summary>
        protected override void OnLoad( EventArgs e )
        {
            base.OnLoad( e );

            this.LocalizeStrings();

            this.SelectedStyleSet = null;

            // In new-set mode a set is created and selected, and the name box gets focus with its
            // text selected, so typing replaces the generated name.
            if (this.createNewStyleSet)
            {
                this.createNewStyleSet = false;

                StyleSetSettings newStyleSet = this.NewStyleSet();
                this.SelectedStyleSet = newStyleSet;
                this.txtStyleSetName.Focus();
                this.txtStyleSetName.SelectAll();
            }
            else
            {
                this.SelectedStyleSet = this.AppStylistSupport.SelectedStyleSet;
            }

            this.EnableControls();
        }

        #endregion // OnLoad

        #region ultraToolbarsManager1_BeforeToolbarListDropdown
        private void ultraToolbarsManager1_BeforeToolbarListDropdown( object sender, Infragistics.Win.UltraWinToolbars.BeforeToolbarListDropdownEventArgs e )
        {
            // Setting Cancel stops the toolbar list from dropping down.
            e.Cancel = true;
        } 
        #endregion // ultraToolbarsManager1_BeforeToolbarListDropdown

        #region StyleSetList_StyleSetSelectionCommitted
        /// <summary>
        /// Enables the editors first, then loads the committed set's name and role checks.
        /// </summary>
        private void StyleSetList_StyleSetSelectionCommitted( object sender, StyleSetEventArgs e )
        {
            this.EnableControls();
            this.PopulateProperties();
        } 
        #endregion // StyleSetList_StyleSetSelectionCommitted

        #region ultraToolbarsManager1_ToolClick
        private void ultraToolbarsManager1_ToolClick( object sender, Infragistics.Win.UltraWinToolbars.ToolClickEventArgs e )
        {
            // ValidateChildren runs the name box's Validating handler first (Mono's Validate raises
            // none). A pending rename is applied before Add or Remove, or it blocks them if it fails.
            bool isValid = this.ValidateChildren( ValidationConstraints.Enabled );
            if (isValid == false)
                return;

            // Only the two designer tool keys act; any other key falls through with no effect.
            switch (e.Tool.Key)
            {
                case "Add":
                    NewStyleSet();
                    break;
                case "Remove":
                    DeleteStyleSet();
                    break;
            }
        } 
        #endregion // ultraToolbarsManager1_ToolClick

        #region btnOK_Click
        /// <summary>
        /// Applies the checks to disk for the selected set. For example, with role A checked and no
        /// file, B unchecked with a file, and C unchecked with a file: A's file is created, the
        /// user is asked at B, and Yes deletes both B's and C's files without asking again.
        /// </summary>
        private void btnOK_Click( object sender, System.EventArgs e )
        {
            bool promptedUser = false;
            bool removeFiles = true;

            // With no set selected there is nothing to create or remove.
            if (this.SelectedStyleSet == null)
            {
                this.DialogResult = DialogResult.OK;
                this.Hide();
                return;
            }

            // This needs to be the ActualLocationResolved, not the ActualLocation because the ActualLocation may be an absolute url or may be relative to the web root,
            // but File.Exists and other file methods do not understand those...
            string styleSetPath = System.IO.Path.Combine( this.ApplicationStyleLibrary.ActualLocationResolved, this.SelectedStyleSet.Name );

            // Enumerate control state.
            foreach (UltraListViewItem item in this.lvComponentRoles.Items)
            {
                ComponentRoleInfo info = (ComponentRoleInfo)item.Tag;

                string cssFilePath = System.IO.Path.Combine( styleSetPath, info.StyleInfoHelper.CssFileName );

                // If user checked to have a css file created for this component role - Create it.
                if (item.CheckState == CheckState.Checked)
                {
                    // Checked roles are marked enabled whether or not the file already existed.
                    info.Enabled = true;

                    // If the CSS file doesn't exist, create it.
                    if ( System.IO.File.Exists( cssFilePath ) == false )
                        this.SelectedStyleSet.CreateAddStyleFile( info.StyleInfoHelper );
                }

                    // Otherwise, check if we need to remove the css file
                else if (info.Enabled && removeFiles)
                {
                    // If the css file does exists remove it.
                    if (System.IO.File.Exists( cssFilePath ))
                    {
                        // If we haven't already asked the user if he wants to remove the file,
                        // ask him by displaying a message box. if he answers 'no', we are done
                        // remvoing files.
                        if (promptedUser == false)
                        {
                            // The question is asked once per confirmation, for the first role that
                            // has a file to remove. Cancel returns with the dialog still open, but
                            // roles handled earlier in the loop keep their changes. No keeps the
                            // files of this and every later unchecked role; checked roles still
                            // get theirs, and the dialog closes with OK.
                            System.Windows.Forms.DialogResult result = CustomMessageBox.Show(
                                SR.GetString( "StyleSetManagerDialog_Remove_Controls_Title" ),
                                SR.GetString( "StyleSetManagerDialog_Remove_Controls_Question" ),
                                SR.GetString( "StyleSetManagerDialog_Remove_Controls_Text" ),
                                CustomMessageBoxButtons.YesNoCancel );

                            if (result == DialogResult.Cancel)
                                return;

                            if (result == DialogResult.No)
                            {
                                removeFiles = false;
                                // continue skips the final info.Enabled = false below, so a role
                                // whose file is kept stays marked enabled.
                                continue;
                            }

                            // Don't bother the user about deleting files again.
                            promptedUser = true;
                        }

                        // Loop through the Resource files ...
                        foreach (StyleFile resourceFile in this.SelectedStyleSet.RoleStyles)
                        {
                            if (resourceFile.FileName == info.StyleInfoHelper.CssFileName)
                            {
                                // and delete the CSS file...
                                resourceFile.Delete();
                                this.SelectedStyleSet.RoleStyles.Remove( resourceFile );

                                // Also delete any images.
                                foreach (ImageInfo imageInfo in info.ImageInfoList)
                                {
                                    // Role images are looked up in the "images" subfolder of the
                                    // set folder and made writable before deletion; images already
                                    // missing are skipped.
                                    string imageFilePath = System.IO.Path.Combine( styleSetPath, "images", imageInfo.FileName );

                                    if (System.IO.File.Exists( imageFilePath ))
                                    {
                                        FileUtility.RemoveReadOnlyFromFile( imageFilePath );
                                        System.IO.File.Delete( imageFilePath );
                                    }
                                }

                                // Leaving the loop right after Remove means the enumeration never
                                // goes on over the changed collection.
                                break;
                            }
                        }
                    }

                    // Reached also when the file was already gone, so an unchecked role always
                    // ends up disabled once it has been handled.
                    info.Enabled = false;
                }
            }

            // With DialogResult set, hiding the modal form ends ShowDialog with OK, and the dialog
            // can be shown again.
            this.DialogResult = DialogResult.OK;
            this.Hide();
        }

        #endregion // btnOK_Click

        #region txtStyleSetName_Validating
        /// <summary>
        /// Renames the selected set when the name box loses focus with new text, and does nothing
        /// while the dialog is populating.
        /// </summary>
        private void txtStyleSetName_Validating( object sender, CancelEventArgs e )
        {
            if (this.isPopulating == true)
                return;

            Infragistics.Win.UltraWinEditors.UltraTextEditor textEditor = sender as Infragistics.Win.UltraWinEditors.UltraTextEditor;
            // Mono validates the name box also while it is disabled (on closing), when no set
            // may be selected: then there is nothing to rename.
            if (this.SelectedStyleSet == null || this.SelectedStyleSet.Name == textEditor.Text)
                return;

            // A failed rename sets e.Cancel and puts focus back in the box, which also makes
            // ValidateChildren in ToolClick return false, so Add and Remove wait for a valid name.
            // A successful rename marks the support object dirty and refreshes the list so the new
            // name shows.
            bool renamedSuccessfully = this.AppStylistSupport.RenameStyleSet( this.SelectedStyleSet, textEditor.Text );
            e.Cancel = !renamedSuccessfully;

            if (renamedSuccessfully)
            {
                this.AppStylistSupport.SetIsDirty(true);
                this.StyleSetList.RefreshList();
            }
            else
            {
                this.txtStyleSetName.Focus();
            }
        } 
        #endregion // txtStyleSetName_Validating

        #region lvComponentRoles_ItemCheckStateChanging
        /// <summary>
        /// Wired in InitializeComponent but has no effect, so check changes stay only in the list
        /// until OK is pressed.
        /// </summary>
        private void lvComponentRoles_ItemCheckStateChanging(object sender, ItemCheckStateChangingEventArgs e)
        {
            // nothing to do here
        } 
        #endregion // lvComponentRoles_ItemCheckStateChanging

        #endregion // Event Handlers

        #region BasedOnTypeDescriptorContext
        /// <summary>
        /// Minimal type-descriptor context whose Instance is the given style set. It reports no
        /// container, property descriptor or services, and allows any component change.
        /// </summary>
        private class BasedOnTypeDescriptorContext : ITypeDescriptorContext, IServiceProvider
        {
            StyleSetSettings styleSetSettings;

            internal BasedOnTypeDescriptorContext( StyleSetSettings styleSetSettings)
            {
                this.styleSetSettings = styleSetSettings;
            }

            #region ITypeDescriptorContext Interface
            public void OnComponentChanged()
            {
            }

            public bool OnComponentChanging()
            {
                return true;
            }

            public IContainer Container
            {
                get { return null; }
            }

            public object Instance
            {
                get { return this.styleSetSettings; }
            }

            public PropertyDescriptor PropertyDescriptor
            {
                get { return null; }
            }
            #endregion // ITypeDescriptorContext Interface

            #region IServiceProvider Interface
            public object GetService( Type serviceType )
            {
                return null;
            }
            #endregion // IServiceProvider Interface
        } 
        #endregion // BasedOnTypeDescriptorContext
    }
}
