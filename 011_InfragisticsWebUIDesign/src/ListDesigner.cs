/*
 * Extends the flat data-bound designer for list controls. When the data source schema is
 * refreshed, the schema is pushed into the list control's ItemBinding inside an undoable designer
 * transaction, and the preview is then redrawn.
 */
using System.ComponentModel;
using System.ComponentModel.Design;

using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Web.UI.Design;
using System.Web.UI.Design.WebControls;
using System.Web.UI.WebControls;

using Infragistics.Web.UI.Design.Resources;
using Infragistics.Shared;
using Infragistics.Web.UI;
using Infragistics.Web.UI.ListControls;

using Infragistics.Web.UI.Framework;
using Infragistics.Web.UI.Framework.Design;
using Infragistics.Web.UI.Framework.Data;


namespace Infragistics.Web.UI.Design
{
    /// <summary>
    /// Designer class for list controls.
    /// </summary>
    public class ListDesigner : FlatDataBoundControlDesigner
    {
        private IDataSourceViewSchema GetDataSourceSchema()
        {
            // Retrieve the live schema for the current data source we're designing against.
            DesignerDataSourceView view = this.DesignerView;
            if (view != null)
                return view.Schema;
            else
                return null;
        }

        /// <summary>
        /// The schema update runs as a transacted change, and the design-time HTML is refreshed
        /// afterward regardless of the outcome.
        /// </summary>
        protected override void OnSchemaRefreshed()
        {
            // We need to do this in an transaction so that the user can undo it.
            System.Web.UI.Design.ControlDesigner.InvokeTransactedChange(Component, new TransactedChangeCallback(SchemaRefreshedCallback), null, "SchemaRefreshedTransaction");

            UpdateDesignTimeHtml();
        }

        private bool SchemaRefreshedCallback(object context)
        {
            IDataSourceViewSchema schema = GetDataSourceSchema();

            // The schema is applied only when a DataSourceID is set and the view supplies a
            // schema; returning true lets the transaction complete either way.
            if (this.DataSourceID.Length > 0 && schema != null)
            {
                // The component is cast to the list control, and its ItemBinding receives the
                // schema through IDataSourceViewSchemaAccessor.
                DataBinding itemBinding = ((Infragistics.Web.UI.ListControls.ListControl)this.Component).ItemBinding;
                ((System.Web.UI.IDataSourceViewSchemaAccessor)itemBinding).DataSourceViewSchema = schema;
            }

            return true;
        }
    }
}
