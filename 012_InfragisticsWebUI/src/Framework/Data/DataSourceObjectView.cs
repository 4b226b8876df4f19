/*
 * Wraps a DataSourceObject's underlying data in a DataSourceView. The constructor uses Analyze to
 * choose an adapter from the runtime type of the owner's DataSource. Select, update and delete
 * calls are then all forwarded to that adapter. FillSelectArguments turns the owner's page index,
 * page size and sort into select arguments, which ExecuteSelect passes to the adapter. The paging,
 * sorting, update, delete and row-count capability flags are fixed at true whatever adapter was
 * chosen.
 */
#region using directives

using System;
using Infragistics.Web.UI.Framework;
using System.ComponentModel;
using System.Web;
using System.Web.UI;
using System.Data;

using System.Collections;
using System.Security.Permissions;
using System.Web.UI.WebControls;

#endregion

namespace Infragistics.Web.UI.Framework.Data
{
	public class DataSourceObjectView : DataSourceView
	{
        // Fields
        private DataSourceObject owner;
        /// <summary>
        /// Chosen once in the constructor and replaceable through DataAdapter. ExecuteSelect and
        /// the parameter properties tolerate null here, but Update and Delete dereference it
        /// directly.
        /// </summary>
        private DataSourceAdapter adapter;
        private string _dataKeyFields = string.Empty; 

        // Constructors
		public DataSourceObjectView()
            : base(new DataSourceObject(), string.Empty)
        {
        }

        /// <summary>
        /// Analyze runs immediately, so owner.DataSource must already be set when the view is
        /// created; later changes to it are not picked up unless DataAdapter is reassigned.
        /// </summary>
        public DataSourceObjectView(DataSourceObject owner, string viewName, string dataKeyFields)
            : base(owner, viewName)
        {
            this.owner = owner;
            this._dataKeyFields = dataKeyFields;
            this.adapter = Analyze(owner.DataSource);
        }

		public DataSourceObject OwnerDataSource
		{
			get{ return owner; }
		}

        // Properties
        public DataSourceAdapter DataAdapter
        {
            get
            {
                return adapter;
            }

            set
            {
                adapter = value;
            }
        }

        public override bool CanPage
        {
            get
            {
                return true;
            }
        }

        public override bool CanSort
        {
            get
            {
                return true;
            }
        }

        public override bool CanUpdate
        {
            get
            {
                return true;
            }
        }

        public override bool CanDelete
        {
            get
            {
                return true;
            }
        }

        public ParameterCollection UpdateParameters
        {
            get
            {
                // Yields null instead of an empty collection when no adapter exists.
                if (DataAdapter != null)
                    return DataAdapter.UpdateParameters;
                return null;
            }
        }

        public ParameterCollection DeleteParameters
        {
            get
            {
                if (DataAdapter != null)
                    return DataAdapter.DeleteParameters;
                return null;
            }
        }

        public override bool CanRetrieveTotalRowCount
        {
            get
            {
                return true;
            }
        }

		public string DataKeyFields
		{
			get {return this._dataKeyFields;}
			set {_dataKeyFields = value;}
		}

        // Methods
		protected virtual DataSourceAdapter Analyze(object dataSource)
        {
            // Data source controls are matched first, and the specific control types are tested
            // before the generic fallback adapter.
            if (dataSource is IDataSource)
            {
                if (dataSource is ObjectDataSource)
                    return new ObjectDataSourceAdapter(this, dataSource);
                
                if (dataSource is SqlDataSource)
                        return new SqlDataSourceAdapter(this, dataSource);

                // XmlDataSource implements IDataSource but is rejected outright instead of getting
                // the generic control adapter.
                if (dataSource is XmlDataSource)
                    throw new NotSupportedException(string.Format("Data source of type {0} is not supported.", dataSource.GetType().Name));
                                          
                // Any other IDataSource control gets the generic control adapter.
                return new DataSourceControlAdapter(this, dataSource);
            }

            if (dataSource is DataSet)
            {
                DataSet ds = (DataSet)dataSource;
                // Prefers the table whose name matches this view's name. For example, a view named
                // "Orders" binds ds.Tables["Orders"], and the first table is used when no match
                // exists. A DataSet with no tables fails at the index lookup.
                dataSource = ds.Tables[this.Name];
                if (dataSource == null)
                    dataSource = ds.Tables[0];
            }

            // A DataTable, including one taken from a DataSet above, is reduced to its DefaultView
            // so that it reaches the DataView branch.
            if (dataSource is DataTable)
                dataSource = ((DataTable)dataSource).DefaultView;
            
            // DataView also implements IBindingList, so it is tested first: its RowFilter and Sort
            // are then applied by the DataView adapter.
            if (dataSource is DataView)
                return new DataViewDataSourceAdapter(this, dataSource);
            
            if (dataSource is IBindingList)
                return new BindingListDataSourceAdapter(this, dataSource);
            
            // Collections are tested before plain enumerables so that the more capable adapter
            // wins when both interfaces are present.
            if (dataSource is ICollection)
                return new CollectionDataSourceAdapter(this, dataSource);
            
            if (dataSource is IEnumerable)
                return new EnumerableDataSourceAdapter(this, dataSource);

            // Reached by any object that matches none of the interfaces above; a null data source
            // also ends up here, where GetType throws a NullReferenceException instead.
            throw new NotSupportedException(string.Format("Data source of type {0} is not supported.", dataSource.GetType().Name));
        }

        protected override IEnumerable ExecuteSelect(DataSourceSelectArguments arguments)
        {
            // Without an adapter the select yields null rather than an empty sequence.
            if (DataAdapter == null)
                return null;
            
            return DataAdapter.Select(arguments);
        }

        public override void Update(IDictionary keys, IDictionary values, IDictionary oldValues, DataSourceViewOperationCallback callback)
        {
            // The dictionary-only overload forwards with no data item, leaving the adapter to work
            // from keys and values alone.
            Update(null, keys, values, oldValues, callback);
        }

        public virtual void Update(object dataItem, IDictionary keys, IDictionary values, IDictionary oldValues, DataSourceViewOperationCallback callback)
        {
            DataAdapter.Update(dataItem, keys, values, oldValues, callback);
        }

        public override void Delete(IDictionary keys, IDictionary oldValues, DataSourceViewOperationCallback callback)
        {
            DataAdapter.Delete(keys, oldValues, callback);
        }

        public virtual void FillSelectArguments(DataSourceSelectArguments selectArguments)
        {
            if (CanRetrieveTotalRowCount)
                selectArguments.RetrieveTotalRowCount = true;

            // Paging is applied only for a non-negative page index and a positive page size. For
            // example, page index 2 with page size 10 gives StartRowIndex 20 and MaximumRows 10. A
            // page size of 0 leaves the arguments unpaged.
            if (CanPage && (OwnerDataSource.PageIndex >= 0)
				            && (OwnerDataSource.PageSize > 0))
            {
                selectArguments.MaximumRows = OwnerDataSource.PageSize;
                selectArguments.StartRowIndex = OwnerDataSource.PageIndex * OwnerDataSource.PageSize;
            }

            // Sort is read through Length, so the owner's Sort must be non-null; an empty string
            // leaves the sort expression unset.
            if (CanSort && (OwnerDataSource.Sort.Length > 0))
                selectArguments.SortExpression = OwnerDataSource.Sort;
        }
	}
}
