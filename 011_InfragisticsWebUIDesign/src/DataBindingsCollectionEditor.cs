/*
 * Design-time panel that lists a control's data bindings beside a tree of its data source schema
 * and a property grid. The constructor fills the binding list from the info provider.
 * InitializeBindings must run afterwards to build the schema tree, because that tree walk matches
 * each loaded binding to a schema node by name and depth. Adding a binding takes the selected tree
 * node, creates a binding through the provider and keeps it only if no listed binding has the same
 * data member and depth. Selecting a node or a list item shows its object in the property grid,
 * and adds, removes and grid edits call EnableApplyButton.
 */
#region Using directives

using System.ComponentModel.Design;

using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Windows.Forms;

#endregion // Using directives

namespace Infragistics.Web.UI.Design
{
    /// <summary>
    /// Editor for the data bindings of a hierarchical data bound control.
    /// </summary>
    public class DataBindingsCollectionEditor : DesignerUserControlBase
    {
        #region Private Vars
        /// <summary>
        /// Every add and remove goes through this provider, which keeps the list box and the stored
        /// binding collection in step.
        /// </summary>
        private IProvideDataBindingInfo _infoProvider;
        /// <summary>
        /// The same provider object seen as a control designer; its Component gives the designed
        /// web control.
        /// </summary>
        private System.Web.UI.Design.ControlDesigner _designer;
        private System.Web.UI.WebControls.WebControl _webControl;
        /// <summary>
        /// The control's site, used later to look up the designer host and the debug service.
        /// </summary>
        private System.IServiceProvider _serviceProvider;

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.TreeView _schemaTreeView;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.PropertyGrid propertyGrid;
        private System.Windows.Forms.Splitter Splitter;
        private Infragistics.Web.UI.Design.Resources.ImageButton AddDataBinding;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ListBox _bindingList;
        private Infragistics.Web.UI.Design.Resources.ImageButton Remove;
        #endregion Private Vars

        #region ctor
        public DataBindingsCollectionEditor(IProvideDataBindingInfo infoProvider)
        {
            _infoProvider = infoProvider;
            _designer = infoProvider as System.Web.UI.Design.ControlDesigner;
            _webControl = _designer.Component as System.Web.UI.WebControls.WebControl;
            _serviceProvider = _webControl.Site;

            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            Infragistics.Web.UI.Framework.Data.DataBindingCollection dataBindings = _infoProvider.GetDataBindings();

            // A null collection leaves the binding list empty.
            if (dataBindings != null)
            {
                LoadItems(dataBindings, _schemaTreeView.Nodes);
            }

            if (_schemaTreeView.Nodes.Count > 0)
                _schemaTreeView.SelectedNode = _schemaTreeView.Nodes[0];
        }
        #endregion //ctor

        #region protected void LoadItems(...)
        /// <summary>
        /// Loads the bindings into the UI.
        /// </summary>
        /// <param name="dataBindings"></param>
        /// <param name="treeNodes"></param>
        protected void LoadItems(Infragistics.Web.UI.Framework.Data.DataBindingCollection dataBindings, 
            System.Windows.Forms.TreeNodeCollection treeNodes)
        {
            // Each binding becomes one list item, in collection order; duplicates are not checked
            // here, only when adding from the tree.
            BindingListViewItem item;

            // load bindings
            foreach (Infragistics.Web.UI.Framework.Data.DataBinding dataBinding in dataBindings)
            {
                item = new BindingListViewItem(dataBinding);
                _bindingList.Items.Add(item);
            }
        }
        #endregion protected void LoadItems(...)

        #region protected void AddDataBinding_Click(...)
        /// <summary>
        /// evt is raised when a Binding is added
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected void AddDataBinding_Click(object sender, System.EventArgs e)
        {
            // The new binding joins this collection at once and is removed again below if it
            // duplicates a listed one.
            System.Collections.IList dataBindings = _infoProvider.GetDataBindings();

            if (_schemaTreeView.SelectedNode == null)
                return;

            System.Windows.Forms.TreeNode node = _schemaTreeView.SelectedNode;

            if (node != null)
            {
                Infragistics.Web.UI.Framework.Data.DataBinding dataBinding 
                    = _infoProvider.AddDataBinding(dataBindings);

                // The item's Text comes from DataMember at construction, before DataMember is set
                // from the node, so Text is updated again once DataMember is assigned.
                BindingListViewItem bindingLVI = new BindingListViewItem(dataBinding);

                dataBinding.DataMember = node.Text;

                // a name that occurs more than once in the schema gets its depth
                // from the node's path in the tree
                if (((SchemaTreeNode)node).Duplicate)
                {
                    // Depth is the number of path segments minus one, so a top-level node has
                    // depth 0, as in PopulateChildSchemas. For example, the full path Root,
                    // Orders, Item has three segments, giving depth 2.
                    dataBinding.Depth = node.FullPath.Split(new char[] { _schemaTreeView.PathSeparator[0] }).Length -1;
                }

                // Attach schema of the selected structural entity to the binding object.
                ((System.Web.UI.IDataSourceViewSchemaAccessor)dataBinding).DataSourceViewSchema 
                    = ((SchemaTreeNode)node).Schema;

                bindingLVI.Text = dataBinding.DataMember;

                // don't allow any duplicates with the same data member and depth
                int index = _bindingList.Items.IndexOf(bindingLVI);

                if (index == -1)
                {
                    // if we didnt find one just add it
                    _bindingList.Items.Add(bindingLVI);
                }
                else
                {
                    // a matching binding already exists, so drop the new one
                    // and use the existing item instead
                    _infoProvider.RemoveDataBinding(bindingLVI.Binding);
                    // The provider already holds the new binding, so it is removed there, and the
                    // existing item is then selected instead.
                    bindingLVI = (BindingListViewItem)_bindingList.Items[index];
                }

                // Clearing the selection first makes the next assignment a change, even when the
                // matching item was already selected.
                _bindingList.SelectedIndex = -1;
                _bindingList.SelectedItem = bindingLVI;
                // The grid is set directly, so it shows the binding whether or not a selection
                // event fires.
                propertyGrid.SelectedObject = bindingLVI.Binding;
                propertyGrid.Refresh();
            }

            _bindingList.Focus();

            EnableApplyButton();
        }
        #endregion // protected void AddDataBinding_Click(...)

        #region protected void Remove_Clicked(...)
        /// <summary>
        /// evt is raised when a binding is removed
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected void Remove_Clicked(object sender, System.EventArgs e)
        {
            // Nothing selected gives null, and the click is then ignored.
            BindingListViewItem lvi = _bindingList.SelectedItem as BindingListViewItem;

            if (lvi == null)
                return;

            // The binding leaves the provider's collection before its item leaves the list box.
            _infoProvider.RemoveDataBinding(lvi.Binding);

            int selIndex = lvi.Index;
            // A negative index falls back to the first item.
            if (selIndex < 0)
            {
                selIndex = 0;
            }

            _bindingList.Items.Remove(_bindingList.SelectedItem);

            if (_bindingList.Items.Count > 0)
            {
                // If the removed item was the last one, the index steps back by one. For example,
                // with 3 items and index 2 removed, 2 items remain and index 1 is selected.
                if (selIndex >= _bindingList.Items.Count)
                    selIndex--;

                // have to use LVI not the list item
                BindingListViewItem newLvi = _bindingList.Items[selIndex] as BindingListViewItem;
                // Setting SelectedItem raises SelectedIndexChanged, which shows that binding in
                // the grid.
                _bindingList.SelectedItem = newLvi;
            }

            EnableApplyButton();
        }
        #endregion // protected void Remove_Clicked(...)

        #region protected void treeView_AfterSelect(...)
        protected void treeView_AfterSelect(object sender, System.Windows.Forms.TreeViewEventArgs e)
        {
            if (_schemaTreeView.SelectedNode != null)
            {
                // The grid shows the node's Tag; choosing a list item replaces it with that item's
                // binding.
                propertyGrid.SelectedObject = _schemaTreeView.SelectedNode.Tag;
            }
        }
        #endregion protected void treeView_AfterSelect(...)

        #region private void _bindingList_SelectedIndexChanged(...)
        private void _bindingList_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            if (_bindingList.SelectedItem != null)
            {
                BindingListViewItem lvi = _bindingList.SelectedItem as BindingListViewItem;
                propertyGrid.SelectedObject = lvi.Binding;
            }
        }
        #endregion //private void _bindingList_SelectedIndexChanged(...)

        #region protected void propertyGrid_PropertyValueChanged(...)
        protected void propertyGrid_PropertyValueChanged(object s, System.Windows.Forms.PropertyValueChangedEventArgs e)
        {
            // Only a change to a property labelled Text is copied onto the selected node's
            // caption, but every change enables Apply.
            if (e.ChangedItem.Label == "Text")
            {
                _schemaTreeView.SelectedNode.Text = (string)e.ChangedItem.Value;
            }
            EnableApplyButton();
        }
        #endregion //propertyGrid_PropertyValueChanged

        #region class BindingListViewItem
        /// <summary>
        /// List box entry that wraps one DataBinding; the list box displays it through ToString,
        /// which gives the binding's DataMember.
        /// </summary>
        private class BindingListViewItem : System.Windows.Forms.ListViewItem
        {
            #region Private Vars
            private Infragistics.Web.UI.Framework.Data.DataBinding _binding;
            #endregion // Private Vars

            #region ctor
            public BindingListViewItem(Infragistics.Web.UI.Framework.Data.DataBinding binding) : base(binding.DataMember)
            {
                _binding = binding;
            }
            #endregion //ctor

            #region Methods

            #region public override bool Equals(...)
            // Items are compared by the data member and depth of their bindings,
            // so that duplicate bindings can be found in the list.
            public override bool Equals(object o)
            {
                // Two items are equal when their bindings share DataMember and Depth, even if the
                // binding objects differ; any other type of object is never equal.
                if (o is BindingListViewItem &&
                    this.Binding.DataMember == ((BindingListViewItem)o).Binding.DataMember &&
                    this.Binding.Depth == ((BindingListViewItem)o).Binding.Depth)
                    return true;

                return false;
            }

            #endregion //public override bool Equals(...)

            #region public override int GetHashCode()
            public override int GetHashCode()
            {
                // Hashes the displayed text, which the constructor and AddDataBinding_Click set to
                // the binding's DataMember.
                return this.Text.GetHashCode();
            } 
            #endregion //public override int GetHashCode()

            #endregion //Methods

            #region Properties


            /// <summary>
            /// Gets the binding associated with the LVI
            /// </summary>
            public Infragistics.Web.UI.Framework.Data.DataBinding Binding
            {
                get { return _binding; }
            }
    
            #endregion Properties

            #region public override string ToString()
            /// <summary>
            /// Reads DataMember live, so the list shows the binding's current data member.
            /// </summary>
            public override string ToString()
            {
                return _binding.DataMember;
            }
            #endregion // public override string ToString()
        }
        #endregion class BindingListViewItem

        #region class SchemaTreeNode
        /// <summary>
        /// Tree node that holds a view schema.
        /// </summary>
        private class SchemaTreeNode : System.Windows.Forms.TreeNode
        {
            /// <summary>
            /// This is set when another node in the tree walk has the same schema name. It tells
            /// AddDataBinding to record a depth.
            /// </summary>
            private bool _duplicate = false;
            /// <summary>
            /// The view schema this node stands for; its name becomes the node caption.
            /// </summary>
            private System.Web.UI.Design.IDataSourceViewSchema _schema;

            /// <summary>
            /// AddDataBinding_Click copies this caption, the schema name, into the binding's
            /// DataMember.
            /// </summary>
            public SchemaTreeNode(System.Web.UI.Design.IDataSourceViewSchema schema) : base(schema.Name)
            {
                _schema = schema;
            }

            public bool Duplicate
            {
                get { return _duplicate; }
                set { _duplicate = value; }
            }
            /// <summary>
            /// Exposed as object because the binding's DataSourceViewSchema property it is assigned
            /// to is typed object.
            /// </summary>
            public object Schema
            {
                get { return _schema; }
            }
        }
        #endregion class SchemaTreeNode

        #region internal void InitializeBindings()
       /// <summary>
       /// Must run after the constructor, because it matches schema nodes against bindings already
       /// in the list. It builds the tree only when the control's designer is a hierarchical
       /// data-bound control designer with a designer view; in every other case the tree stays as
       /// it was.
       /// </summary>
       internal void InitializeBindings()
        {
            System.ComponentModel.Design.IDesignerHost designerHost 
                = (IDesignerHost)_serviceProvider.GetService(typeof(IDesignerHost));

            if (designerHost != null)
            {
                System.Web.UI.Design.WebControls.HierarchicalDataBoundControlDesigner hierarchicalDataBoundControlDesigner =
                    designerHost.GetDesigner((System.ComponentModel.IComponent)_webControl)
                    as System.Web.UI.Design.WebControls.HierarchicalDataBoundControlDesigner;

                if (hierarchicalDataBoundControlDesigner != null)
                {
                    System.Web.UI.Design.DesignerHierarchicalDataSourceView designerHierarchicalDataSourceView 
                        = hierarchicalDataBoundControlDesigner.DesignerView;

                    if (designerHierarchicalDataSourceView != null)
                    {
                        System.Web.UI.Design.IDataSourceSchema schema = null;

                        // Reading Schema can throw. The failure is reported through the debug
                        // service, if one is registered, and the schema stays null, so no schema
                        // nodes are added.
                        try
                        {
                            schema = designerHierarchicalDataSourceView.Schema;
                        }
                        catch (System.Exception exc)
                        {
                            System.ComponentModel.Design.IComponentDesignerDebugService debug
                                = (System.ComponentModel.Design.IComponentDesignerDebugService)_serviceProvider.GetService(typeof(System.ComponentModel.Design.IComponentDesignerDebugService));

                            if (debug!=null)
                                debug.Fail(SR.GetString("WebTreeBindingsEditor_FailedCall", 
                                    "DesignerHierarchicalDataSourceView.Schema", exc.Message));
                        }

                        if (schema != null)
                        {
                            System.Web.UI.Design.IDataSourceViewSchema[] views = schema.GetViews();

                            // see if there are multiple paths to the given element
                            System.Collections.IDictionary duplicates= 
                                new System.Collections.Hashtable();

                            if (views != null)
                            {
                                for(int x = 0; x < views.Length; x++)
                                {
                                    PopulateChildSchemas(_schemaTreeView.Nodes, views[x], 0, duplicates);
                                }
                            }
                        }

                        _schemaTreeView.ExpandAll();
                    }
                }
            }

            // Selecting the first node shows its Tag in the grid. Selecting the first binding
            // afterwards replaces that with the binding, so the grid ends showing the binding when
            // the list has items.
            if (_schemaTreeView.Nodes.Count > 0)
            {
                _schemaTreeView.SelectedNode = _schemaTreeView.Nodes[0];
            }

            if (_bindingList.Items.Count > 0)
            {
                _bindingList.SelectedIndex = 0;
                _bindingList.Focus();
            }
        }

        /// <summary>
        /// Depth-first walk that adds one node per schema, with depth 0 for top-level views and one
        /// more for each level down. It flags names seen more than once and attaches schemas to
        /// matching loaded bindings.
        /// </summary>
        private void PopulateChildSchemas(System.Windows.Forms.TreeNodeCollection nodes,
            System.Web.UI.Design.IDataSourceViewSchema viewSchema, int depth, System.Collections.IDictionary duplicates)
        {
            if (viewSchema != null)
            {
                SchemaTreeNode curNode = new SchemaTreeNode(viewSchema);
                // The node is added before the duplicate check, so every occurrence of a name
                // appears in the tree; a later one flags itself and the first.
                nodes.Add(curNode);

                // The Hashtable indexer gives null for a name not seen yet. For example, a first
                // Item is stored; a second Item flags itself and the first; a third flags itself
                // and the first again.
                SchemaTreeNode dup = (SchemaTreeNode)duplicates[viewSchema.Name];
                if (dup != null)
                {
                    curNode.Duplicate = true;
                    dup.Duplicate = true;
                }
                else
                    duplicates.Add(viewSchema.Name, curNode);

                // does this represent a binding we loaded?
                // if so, associate it
                System.Web.UI.IDataSourceViewSchemaAccessor accessor;
                foreach (BindingListViewItem lvi in this._bindingList.Items)
                {
                    // Names match without regard to case.
                    if ( string.Compare(lvi.Binding.DataMember, viewSchema.Name,
                        System.StringComparison.OrdinalIgnoreCase) == 0)
                    {
                        // need to check depth and verify that's what's requested, if 
                        // schema is not set then depth isn't set
                        accessor = lvi.Binding as System.Web.UI.IDataSourceViewSchemaAccessor;
                        // A binding with no schema takes the first node of its name in walk order.
                        // After that, only a node at the binding's own depth can replace the
                        // schema.
                        if (((accessor != null && depth == lvi.Binding.Depth) || accessor.DataSourceViewSchema == null))
                            ((System.Web.UI.IDataSourceViewSchemaAccessor)lvi.Binding).DataSourceViewSchema
                                = viewSchema;
                    }
                }
                {
                    // Children go under this node, so each node's full path mirrors the schema
                    // nesting that AddDataBinding_Click turns back into a depth.
                    System.Web.UI.Design.IDataSourceViewSchema[] children = viewSchema.GetChildren();

                    if (children != null)
                    {
                        for (int x = 0; x < children.Length; x++)
                        {
                            PopulateChildSchemas(curNode.Nodes, children[x], depth + 1, duplicates);
                        }
                    }
                }
            }
        }
        #endregion // internal void InitializeBindings()

        #region Component Designer generated code

        #region protected override void Dispose( bool disposing )
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            // components is only disposed when disposing is true and the container exists.
            if( disposing && components != null )
                components.Dispose();

            base.Dispose( disposing );
        }
        #endregion //protected override void Dispose( bool disposing )

        #region Private Methods
        /// <summary>
        /// Builds the list box, tree, buttons and property grid, and takes their layout from
        /// resources. It wires the add and remove buttons, tree selection, list selection and grid
        /// edits to this class's handlers.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DataBindingsCollectionEditor));
            this.panel1 = new System.Windows.Forms.Panel();
            this.Remove = new Infragistics.Web.UI.Design.Resources.ImageButton();
            this._bindingList = new System.Windows.Forms.ListBox();
            this.AddDataBinding = new Infragistics.Web.UI.Design.Resources.ImageButton();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this._schemaTreeView = new System.Windows.Forms.TreeView();
            this.panel2 = new System.Windows.Forms.Panel();
            this.propertyGrid = new System.Windows.Forms.PropertyGrid();
            this.Splitter = new System.Windows.Forms.Splitter();
            this.panel1.SuspendLayout();
            this.panel2.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.RoyalBlue;
            this.panel1.Controls.Add(this.Remove);
            this.panel1.Controls.Add(this._bindingList);
            this.panel1.Controls.Add(this.AddDataBinding);
            this.panel1.Controls.Add(this.label2);
            this.panel1.Controls.Add(this.label1);
            this.panel1.Controls.Add(this._schemaTreeView);
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Name = "panel1";
            // 
            // Remove
            // 
            resources.ApplyResources(this.Remove, "Remove");
            this.Remove.UseImages = false;
            this.Remove.BackgroundImageName = null;
            this.Remove.DisabledImageName = null;
            this.Remove.HotTrackImageName = null;
            this.Remove.Name = "Remove";
            this.Remove.PressedImageName = null;
            this.Remove.UseVisualStyleBackColor = true;
            this.Remove.Click += new System.EventHandler(this.Remove_Clicked);
            // 
            // _bindingList
            // 
            resources.ApplyResources(this._bindingList, "_bindingList");
            this._bindingList.FormattingEnabled = true;
            this._bindingList.Name = "_bindingList";
            this._bindingList.SelectedIndexChanged += new System.EventHandler(this._bindingList_SelectedIndexChanged);
            // 
            // AddDataBinding
            // 
            this.AddDataBinding.UseImages = false;
            this.AddDataBinding.BackgroundImageName = null;
            this.AddDataBinding.DisabledImageName = null;
            this.AddDataBinding.HotTrackImageName = null;
            resources.ApplyResources(this.AddDataBinding, "AddDataBinding");
            this.AddDataBinding.Name = "AddDataBinding";
            this.AddDataBinding.PressedImageName = null;
            this.AddDataBinding.UseVisualStyleBackColor = true;
            this.AddDataBinding.Click += new System.EventHandler(this.AddDataBinding_Click);
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // _schemaTreeView
            // 
            resources.ApplyResources(this._schemaTreeView, "_schemaTreeView");
            this._schemaTreeView.HideSelection = false;
            this._schemaTreeView.Name = "_schemaTreeView";
            this._schemaTreeView.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.treeView_AfterSelect);
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.propertyGrid);
            resources.ApplyResources(this.panel2, "panel2");
            this.panel2.Name = "panel2";
            // 
            // propertyGrid
            // 
            this.propertyGrid.BackColor = System.Drawing.Color.RoyalBlue;
            resources.ApplyResources(this.propertyGrid, "propertyGrid");
            this.propertyGrid.HelpBackColor = System.Drawing.Color.RoyalBlue;
            this.propertyGrid.Name = "propertyGrid";
            this.propertyGrid.PropertyValueChanged += new System.Windows.Forms.PropertyValueChangedEventHandler(this.propertyGrid_PropertyValueChanged);
            // 
            // Splitter
            // 
            this.Splitter.BackColor = System.Drawing.Color.RoyalBlue;
            resources.ApplyResources(this.Splitter, "Splitter");
            this.Splitter.Name = "Splitter";
            this.Splitter.TabStop = false;
            // 
            // DataBindingsCollectionEditor
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.Splitter);
            this.Controls.Add(this.panel1);
            this.Name = "DataBindingsCollectionEditor";
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.panel2.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion // Private Methods

        #endregion // Component Designer generated code
    }
}
