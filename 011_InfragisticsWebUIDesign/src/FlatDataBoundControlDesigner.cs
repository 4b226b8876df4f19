using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Reflection;
using System.Security.Permissions;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Web.UI;
using System.Web.UI.Design;
using System.Web.UI.Design.WebControls;
using System.Web.UI.WebControls;

using Infragistics.Web.UI.Design.Resources;
using Infragistics.Shared;

using Infragistics.Web.UI.Framework;
using Infragistics.Web.UI.Framework.Design;
using Infragistics.Web.UI.Framework.Data;
using Infragistics.Web.UI;

namespace Infragistics.Web.UI.Design
{
    /// <summary>
    /// Designer class for flat data-bound controls.
    /// </summary>
    public class FlatDataBoundControlDesigner : System.Web.UI.Design.WebControls.DataBoundControlDesigner, IDesignerBase
    {
        #region Private Variables

        private DataSourceDesignerObject _dataSourceObject;
        /// <summary>
        /// False until sample data has been assigned to the designer object, and reset by
        /// InvalidateDesignerObject to force a rebuild.
        /// </summary>
        private bool _dataSourceObjectValid = false;

        #endregion



        /// <summary>
        /// Initializes a new instance of the <see cref="FlatDataBoundControlDesigner"/> class.
        /// </summary>
        public FlatDataBoundControlDesigner()
            : base()
        {
        }

        #region Designer Overrides

        /// <summary>
        /// Gets a value indicating whether the webcontrol designer uses preview mode.
        /// </summary>
        protected override bool UsePreviewControl
        {
            get
            {
                // Design-time rendering works on a preview copy of the control rather than the
                // live component.
                return true;
            }
        }

        /// <summary>
        /// A new data source drops the sample data of the old one before the preview is redrawn.
        /// </summary>
        protected override void OnDataSourceChanged(bool forceUpdateView)
        {
            InvalidateDesignerObject();
            base.OnDataSourceChanged(forceUpdateView);
        }

        #endregion // Designer Overrides


        #region Event Handling

        /// <summary>
        /// Handles the edit nodes event.
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
        protected virtual void OnEditNodesClick(object sender, EventArgs e)
        {
            ComponentEditor editor = new ComponentEditorBase(ComponentEditorCommand.EditHierarchicalItemCollection);
            editor.EditComponent(this.Component);
        }

        /// <summary>
        /// Handles the edit items event.
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
        protected virtual void OnEditItemsClick(object sender, EventArgs e)
        {
            ComponentEditor editor = new ComponentEditorBase(ComponentEditorCommand.EditItemCollection);
            editor.EditComponent(this.Component);
        }
        /// <summary>
        /// Handles the edit data bindings event.
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
        protected virtual void OnEditDataBindingsClick(object sender, EventArgs e)
        {
            ComponentEditor editor = new ComponentEditorBase(ComponentEditorCommand.EditDataBindings);
            editor.EditComponent(this.Component);
        }

        #endregion // Event Handling
    

        #region InvokeDesignerEditor

        /// <summary>
        /// Displays the designer form to edit the collection.
        /// </summary>
        /// <param name="command">The command.</param>
        /// <param name="info">The info.</param>
        public virtual bool InvokeDesignerEditor(ComponentEditorCommand command, IProvideCollectionInfo info)
        {
            // set up our transaction
            IDesignerHost host = (IDesignerHost)this.Component.Site.GetService(typeof(IDesignerHost));
            // All edits made in the form go into one transaction, so a single undo reverts them.
            using (DesignerTransaction transaction = host.CreateTransaction("HierarchicalCollectionEditor"))
            {
                // Need to call OnComponentChanging
                try
                {
                    // Raising ComponentChanging first lets source control check out the file; if
                    // the user cancels the checkout, the method returns before any form is shown.
                    this.RaiseComponentChanging(null);
                }
                catch (CheckoutException ce)
                {
                    // the user cancelled the checkout, so do not do anything
                    if (ce == CheckoutException.Canceled)
                        return false;

                    // re-throw if its another type
                    throw ce;
                }


                // prepare the form
                if (!DisplayDesignerForm(command, info))
                {
                    // invoke the OnComponentChanged method even though the user pressed cancel to suppress the
                    // Undo entry in the designer
                    this.RaiseComponentChanged(null, null, null);

                    // cancel the entire transaction
                    transaction.Cancel();

                    // return here - user cancelled UI
                    return false;
                }

                // Let the extensions apply changes first
                ((IDesignerBase)this).ApplyChanges();

                // commit the transaction
                transaction.Commit();
            }

            return true;
        }

        #endregion

        #region IDesignerBase Members

        void IDesignerBase.ApplyChanges()
        {
            this.RaiseComponentChanged(null, null, null);
        }

        #endregion

        #region DisplayDesignerForm

        /// <summary>
        /// Displays the collection editor form.
        /// </summary>
        /// <param name="command">The command.</param>
        /// <param name="info">The info.</param>
        protected virtual bool DisplayDesignerForm(ComponentEditorCommand command, IProvideCollectionInfo info)
        {
            DesignerFormBase designerForm = this.CreateDesignerForm(command, info);

            // prepare the form - DialogResult.Cancel is handled by the caller
            DialogResult dr;
            // The host's UI service is preferred so that the dialog is parented to the editor;
            // ShowDialog on the form is the fallback when the service is missing.
            IUIService uiService = this.GetService(typeof(IUIService)) as IUIService;
            if (uiService != null)
                dr = uiService.ShowDialog(designerForm);
            else
                dr = designerForm.ShowDialog();
            designerForm.Dispose();

            return (dr == DialogResult.OK);
        }

        #endregion

        #region CreateDesignerForm

        /// <summary>
        /// Creates an instance of the collection editor's form.
        /// </summary>
        protected virtual DesignerFormBase CreateDesignerForm(ComponentEditorCommand command, IProvideCollectionInfo info)
        {
            // A null info falls back to this designer when it implements IProvideCollectionInfo,
            // and stays null otherwise.
            if (info == null)
                info = this as IProvideCollectionInfo;

            return new DesignerFormBase(this, command, info);
        }

        #endregion

        #region ShowAboutBox

        /// <summary>
        /// Displays the control's 'About Box'
        /// </summary>
        /// <param name="sender">Event source.</param>
        /// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
        protected void ShowAboutBox(object sender, EventArgs e)
        {
            // get the licensed component
            IUltraLicensedComponent component = this.Component as IUltraLicensedComponent;
            if (component != null)
            {
                // display the form
                AboutDialog aboutForm = new AboutDialog(component);
                aboutForm.ShowDialog();
                // The form is disposed after it closes, because modal forms are not disposed
                // automatically.
                aboutForm.Dispose();
            }
        }

        #endregion

        /// <summary>
        /// Indicates whether the component can be resized in both directions.
        /// </summary>
        public override bool AllowResize
        {
            get { return true; }
        }

        /// <summary>
        /// Returns the HTML representation of the control at design-time.        
        /// </summary>
        /// <returns>HTML markup representing the content of the control at design-time.</returns>
        public override string GetDesignTimeHtml()
        {
            ControlMain control = this.Component as ControlMain;

            if (control != null)
            {
                // Templates are cleared and then rebuilt, so the design-time HTML reflects the
                // current template content rather than an earlier one.
                control.ClearTemplates();
                control.EnsureTemplates();
            }

            return base.GetDesignTimeHtml();
        }

        /// <summary>
        /// Forces a serialization to occur immediately on the specific control, when the designer
        /// element types can be located.
        /// </summary>
        /// <param name="control"></param>
        public static void ForceSerialization( System.Web.UI.Control control )
        {
            // The editor types are looked up by name among the loaded assemblies, so this method
            // does nothing outside a host that has loaded them.
            Type iWebElementDesignerType = FindLoadedType("Microsoft.Web.Design.Interop.IWebElementDesigner");
            Type elementDesignerType = FindLoadedType("Microsoft.Web.Design.ElementDesigner");

            if ( null != iWebElementDesignerType && null != elementDesignerType )
            {
                MethodInfo getElementDesignerMethod = elementDesignerType.GetMethod("GetElementDesigner", BindingFlags.Static | BindingFlags.Public | BindingFlags.InvokeMethod, null, new Type[] { typeof(System.Web.UI.Control) }, null);

                if ( null != getElementDesignerMethod )
                {
                    // Access the static method and invoke it to get the designer element object
                    object designerObj = getElementDesignerMethod.Invoke(null, new object[] { control });

                    // Now that we've used reflection to get the designerObj type, get the "OnSave" method 
                    //and invoke the call on that designer so that the parent control will be serialized.
                    // 
                    MethodInfo onSaveMethod = iWebElementDesignerType.GetMethod("OnSave");

                    // OnSave is taken from the interface type and invoked on the designer object,
                    // which causes the parent control's markup to be written out.
                    if ( designerObj != null && onSaveMethod != null )
                        onSaveMethod.Invoke(designerObj, new object[] { } );
                }
            }
        }

        /// <summary>
        /// Finds a type of the designer host by its full name among the loaded assemblies, since
        /// the host's assembly is not known here by name.
        /// </summary>
        private static Type FindLoadedType(string fullName)
        {
            foreach (Assembly assembly in AppDomain.CurrentDomain.GetAssemblies())
            {
                Type type = assembly.GetType(fullName);
                if (type != null)
                    return type;
            }
            return null;
        }

        #region DataSourceDesignerObject properties / methods

        #region DataSourceDesignerObject property
        /// <summary>
        /// Returns or sets the DataSourceObject that is used to retrieve the sample data at design-time.
        /// This is used when the DesignTimeDataSource is queried. 
        /// </summary>
        [NotifyParentProperty(true)]
        private DataSourceDesignerObject DataSourceDesignerObject
        {
            get
            {
                // Created lazily with no data source; the data is filled in later by
                // GetDesignTimeDataSource.
                if (this._dataSourceObject == null)
                {
                    this._dataSourceObject = this.CreateDataSourceDesignerObject(null);
                }

                return _dataSourceObject;
            }

            set
            {
                _dataSourceObject = value;
            }
        }
        #endregion //DataSourceDesignerObject property

        #region InvalidateDataSourceObject method

        /// <summary>
        /// Invalidates the data source cached by the designer at
        /// design-time.
        /// </summary>
        protected void InvalidateDesignerObject()
        {
            _dataSourceObjectValid = false;
        }

        #endregion InvalidateDataSourceObject method

        #region CreateDataSourceDesignerObject method

        /// <summary>
        /// Returns a list of FlatLayout for the sample data to be used at design-time
        /// </summary>
        protected virtual DataSourceDesignerObject CreateDataSourceDesignerObject(object dataSource)
        {
            return new DataSourceDesignerObject(this, dataSource);
        }

        #endregion CreateDataSourceDesignerObject method

        #endregion //DataSourceDesignerObject properties / methods

        #region GetDesignTimeData
        /// <summary>
        /// Returns a design-time sample data source to be used for the DataBoundControlDesigner.
        /// </summary>
        /// <returns>A design-time sample data source.</returns>
        protected override IEnumerable GetDesignTimeDataSource()
        {
            // The getter never returns null, so it is only the validity flag that decides whether
            // the sample data gets rebuilt.
            if (this.DataSourceDesignerObject == null || !this._dataSourceObjectValid)
            {
                IEnumerable dataSource = base.GetDesignTimeDataSource();

                // With no sample data from the base class, five blank records are used so that the
                // list still renders rows.
                if (dataSource == null)
                {
                    SampleDataSourceRecord[] dataSourceRecordList = new SampleDataSourceRecord[5];
                    for (int i = 0; i < 5; i++)
                        dataSourceRecordList[i] = new SampleDataSourceRecord();
                    dataSource = dataSourceRecordList;
                }

                // A data source control's designer view gives its sample rows through the
                // DesignerDataSourceViewAdapter.
                this.DataSourceDesignerObject.DataSource = (object)this.DesignerView ?? dataSource;
                _dataSourceObjectValid = true;
            }

            // This is always true by this point, so the designer object is always returned.
            if (_dataSourceObjectValid)
                return this.DataSourceDesignerObject;
            else
                return null;
        }
        #endregion

        /// <summary>
        /// Gets the data source.
        /// </summary>
        /// <returns></returns>
        internal DataSourceDesignerObject GetDataSource()
        {
            return this.DataSourceDesignerObject;
        }
    }
}
