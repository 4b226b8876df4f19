/*
 * Each adapter puts one kind of bound data behind a single select, update and delete surface for a
 * DataSourceObjectView: a plain enumerable, a collection, a binding list, a DataView, a data
 * source control, or a hierarchical source. Select runs a fixed sequence. The subclass's
 * InitSchema fills Schema from the first item, and the owner's data key fields are then resolved
 * against that schema into PrimaryKey. A FilterRecord is built from the row filter, and
 * InitRecords creates or reuses a record collection and gives it the select arguments and a fresh
 * enumerator over the data. A record count of -1 means the count is unknown.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.Security;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Xml.Linq;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Reflection;

namespace Infragistics.Web.UI.Framework.Data
{
    /// <summary>
    /// Subclasses supply InitSchema, InitRecords and CreateRecords. The base class keeps the
    /// resulting Schema, Records, PrimaryKey and FilterRecord between calls.
    /// </summary>
    public abstract class DataSourceAdapter : IDataSourceAdapter
    {
        DataSourceObjectView owner;

        /// <summary>
        /// The assignment goes through the virtual Source setter, so Schema is an empty collection,
        /// not null, as soon as the adapter exists.
        /// </summary>
        public DataSourceAdapter(DataSourceObjectView owner, object source)
        {
            this.owner = owner;
            this.Source = source;
        }

        public DataSourceObjectView OwnerView
        {
            get { return owner; }
        }

        private object source;

        /// <summary>
        /// A new source drops the old schema. Records and PrimaryKey are kept until the next Select
        /// replaces them.
        /// </summary>
        public virtual object Source
        {
            get { return source; }
            set
            {
                source = value;
                _schema = new DataFieldCollection();
            }
        }

        /// <summary>
        /// Returns an empty string when there is no owner view or owning data source, so callers
        /// can test Length without checking for null.
        /// </summary>
        public virtual string RowFilter
        {
            get
            {
                if (OwnerView != null && OwnerView.OwnerDataSource != null)
                {
                    return OwnerView.OwnerDataSource.RowFilter;
                }
                return string.Empty;
            }
        }

        /// <summary>
        /// Null means the adapter has no parameter collection. The SQL and object data source
        /// adapters return their control's collections instead.
        /// </summary>
        public virtual System.Web.UI.WebControls.ParameterCollection UpdateParameters
        {
            get { return null; }
        }

        public virtual System.Web.UI.WebControls.ParameterCollection DeleteParameters
        {
            get { return null; }
        }

        /// <summary>
        /// The base adapter cannot count, so it returns -1. GetRecordViewCount and Select pass this
        /// unknown value on.
        /// </summary>
        public virtual int GetRecordCount()
        {
            return -1;
        }

        /// <summary>
        /// Gives the number of rows in the current page. For example, with 25 records,
        /// StartRowIndex 20 and MaximumRows 10, the window overruns the end, so it returns 25 - 20
        /// = 5. With MaximumRows 0 there is no paging, and it returns all 25.
        /// </summary>
        public virtual int GetRecordViewCount()
        {
            if (Records == null || GetRecordCount() == -1)
            {
                return -1;
            }

            if (Records != null && Records.SelectArguments != null)
            {
                if (Records.SelectArguments.MaximumRows > 0)
                {
                    if (Records.SelectArguments.StartRowIndex + Records.SelectArguments.MaximumRows > GetRecordCount())
                        return GetRecordCount() - Records.SelectArguments.StartRowIndex;

                    return Records.SelectArguments.MaximumRows;
                }
            }

            return GetRecordCount();
        }

        private DataFieldCollection _schema;

        public virtual DataFieldCollection Schema
        {
            get { return _schema; }
        }

        protected virtual void SetSchema(DataFieldCollection schema)
        {
            _schema = schema;
        }

        private DataRecordCollection _records;

        public virtual DataRecordCollection Records
        {
            get { return _records; }
        }

        protected virtual void SetRecords(DataRecordCollection records)
        {
            _records = records;
        }

        private DataField[] primaryKey;

        /// <summary>
        /// The fields of the old key lose their IsDataKeyField flag before the new key is stored.
        /// Every new field must belong to Schema. If one does not, the exception comes after the
        /// array is already stored, and the fields before it stay flagged.
        /// </summary>
        public DataField[] PrimaryKey
        {
            get { return primaryKey; }
            set
            {
                if (primaryKey != null)
                {
                    for (int i = 0; i < primaryKey.Length; i++)
                    {
                        primaryKey[i].IsDataKeyField = false;
                    }
                }

                primaryKey = value;

                if (primaryKey != null)
                {
                    for (int i = 0; i < primaryKey.Length; i++)
                    {
                        DataField field = primaryKey[i];
                        if (!Schema.Contains(field))
                        {
                            throw new InvalidOperationException(SR.GetString("DataSourceAdapter_InvalidDataKeyField"));
                        }
                        field.IsDataKeyField = true;
                    }
                }
            }
        }

        /// <summary>
        /// InitSchema has to run first because the key names are looked up in Schema. Records are
        /// built last, so they can use PrimaryKey and FilterRecord.
        /// </summary>
        public virtual DataRecordCollection Select(System.Web.UI.DataSourceSelectArguments arguments)
        {
            InitSchema(arguments);

            if (!string.IsNullOrEmpty(OwnerView.DataKeyFields))
            {
                // Names are split on commas, trimmed, and have one leading "[" and one trailing
                // "]" removed. For example, "[Id], Name" gives "Id" and "Name". A name that is not
                // in Schema throws.
                string[] fields = OwnerView.DataKeyFields.Split(',');
                DataField[] pk = new DataField[fields.Length];
                for (int i = 0; i < pk.Length; i++)
                {
                    string fieldName = fields[i].Trim();

                    if (fieldName.StartsWith("["))
                        fieldName = fieldName.Substring(1);
                    if (fieldName.EndsWith("]"))
                        fieldName = fieldName.Substring(0, fieldName.Length - 1);

                    DataField field = Schema[fieldName];
                    if (field == null)
                    {
                        throw new InvalidOperationException(SR.GetString("DataSourceAdapter_InvalidDataKeyField"));
                    }
                    pk[i] = field;
                }
                PrimaryKey = pk;
            }

            // Unlike the RowFilter property, this reads the owning data source directly, so Select
            // needs OwnerView and its OwnerDataSource to be non-null.
            if (OwnerView.OwnerDataSource.RowFilter.Length > 0)
            {
                filterRecord = new FilterRecord(this, OwnerView.OwnerDataSource.RowFilter);
            }
            else
            {
                filterRecord = null;
            }

            InitRecords(arguments);

            // When the adapter cannot count, TotalRowCount is set to -1.
            if (arguments != null && arguments.RetrieveTotalRowCount)
            {
                arguments.TotalRowCount = GetRecordCount();
            }

            return Records;
        }


        protected abstract void CreateRecords(System.Web.UI.DataSourceSelectArguments arguments);

        protected abstract void InitSchema(System.Web.UI.DataSourceSelectArguments arguments);

        protected abstract void InitRecords(System.Web.UI.DataSourceSelectArguments arguments);

        /// <summary>
        /// The base Update and Delete do nothing and never call the callback. Adapters that support
        /// writes override them.
        /// </summary>
        public virtual void Update(object dataItem, IDictionary keys, IDictionary values, IDictionary oldValues, System.Web.UI.DataSourceViewOperationCallback callback)
        {

        }

        public virtual void Delete(IDictionary keys, IDictionary oldValues, System.Web.UI.DataSourceViewOperationCallback callback)
        {

        }

        /// <summary>
        /// Sets up the schema from the first item the enumerator yields. When the source is an
        /// ITypedList, the list's own item properties are used instead.
        /// </summary>
        protected virtual void InitSchemaFromEnumerator(System.Collections.IEnumerator enumerator)
        {
            try
            {
                enumerator.Reset();
            }
            catch (NotSupportedException)
            {
                // This is OK-ish
            }

            // When there are no items, the method returns before Clear, so Schema keeps whatever
            // it held. Right after Source is set, that is an empty collection.
            if (enumerator.MoveNext() == false)
            {
                // But not OK if there are no items.
                return;
            }

            PropertyDescriptorCollection properties = TypeDescriptor.GetProperties(enumerator.Current);

            // Init gets the first item's properties. The fields added below come from the typed
            // list's properties when there is one.
            Schema.Init(properties);

            Schema.Clear();

            //Use an ITypedList if there is one
            if (source is ITypedList)
            {
                ITypedList list = (ITypedList)source;
                properties = list.GetItemProperties(null);
            }

            // Properties whose type is an IList are left out, so a child collection never becomes
            // a field.
            foreach (PropertyDescriptor p in properties)
            {
                // Exclude all list-typed fields
                if (!typeof(IList).IsAssignableFrom(p.PropertyType))
                {
                    Schema.Add(new DataField(p.Name, p.PropertyType, p));
                }
            }
        }

        /// <summary>
        /// Rebuilt on each Select. It is null when the owner has no row filter.
        /// </summary>
        private FilterRecord filterRecord;

        public FilterRecord FilterRecord
        {
            get { return filterRecord; }
        }

    }

    #region Concrete adapters
    public class EnumerableDataSourceAdapter : DataSourceAdapter
    {
        public EnumerableDataSourceAdapter(DataSourceObjectView owner, object source)
            : base(owner, source)
        {
        }

        /// <summary>
        /// Gives a typed view of the base source, or null if it is not an IEnumerable. Setting
        /// through this property also drops the cached count. The constructor sets the source
        /// through the base property instead.
        /// </summary>
        public virtual System.Collections.IEnumerable Source
        {
            get { return base.Source as System.Collections.IEnumerable; }
            set { base.Source = value; _recordCount = -1; }
        }

        /// <summary>
        /// Cached after the first count, until a new source is set. The source is enumerated only
        /// once, so later changes to it are not reflected.
        /// </summary>
        private int _recordCount = -1;

        /// <summary>
        /// An existing SortableRecordsCollection is reused and only its sort expression is updated.
        /// Otherwise a new one is made with the current sort expression.
        /// </summary>
        protected override void CreateRecords(System.Web.UI.DataSourceSelectArguments arguments)
        {
            if (Records != null && Records is SortableRecordsCollection)
            {
                ((SortableRecordsCollection)Records).SortExpression = arguments.SortExpression;
                return;
            }
            SetRecords(new SortableRecordsCollection(this, arguments.SortExpression));
        }

        protected override void InitSchema(System.Web.UI.DataSourceSelectArguments dsArguments)
        {
            if (Source == null)
            {
                return;
            }
            // The schema comes from the source's first item, read through a new enumerator.
            InitSchemaFromEnumerator(Source.GetEnumerator());
        }

        protected override void InitRecords(DataSourceSelectArguments arguments)
        {
            if (Source == null)
            {
                return;
            }

            // CreateRecords must run before the next lines so that Records is not null when they
            // assign to it.
            CreateRecords(arguments);

            Records.SelectArguments = arguments;
            Records.SetOriginalEnumerator(Source.GetEnumerator());
        }

        /// <summary>
        /// The first call counts by walking the whole source. For example, three items give 3.
        /// Later calls return the cached value without enumerating again.
        /// </summary>
        public override int GetRecordCount()
        {
            if (_recordCount == -1)
            {
                IEnumerator enumerator = Source.GetEnumerator();
                try
                {
                    // Some enumerators do not support Reset. A new one starts at the first item.
                    enumerator.Reset();
                }
                catch (NotSupportedException)
                {
                }

                _recordCount = 0;
                while (enumerator.MoveNext())
                {
                    _recordCount++;
                }
            }

            return _recordCount;
        }
    }

    /// <summary>
    /// Count is read from the collection on every call, so it follows changes to the source, unlike
    /// the cached count of the enumerable adapter.
    /// </summary>
    public class CollectionDataSourceAdapter : EnumerableDataSourceAdapter
    {
        public CollectionDataSourceAdapter(DataSourceObjectView owner, object source)
            : base(owner, source)
        {
        }

        public virtual System.Collections.ICollection Source
        {
            get { return base.Source as System.Collections.ICollection; }
            set { base.Source = value; }
        }

        public override int GetRecordCount()
        {
            return this.Source.Count;
        }
    }

    public class BindingListDataSourceAdapter : CollectionDataSourceAdapter
    {
        public BindingListDataSourceAdapter(DataSourceObjectView owner, object source)
            : base(owner, source)
        {
        }

        public virtual System.ComponentModel.IBindingList Source
        {
            get { return base.Source as System.ComponentModel.IBindingList; }
            set { base.Source = value; }
        }

        /// <summary>
        /// Each key whose value is an Int32 is treated as a list index and removed with RemoveAt,
        /// in the order the dictionary gives. Other key values are ignored. Lists that refuse
        /// removal report zero affected rows and an exception through the callback.
        /// </summary>
        public override void Delete(IDictionary keys, IDictionary oldValues, System.Web.UI.DataSourceViewOperationCallback callback)
        {
            if (this.Source.AllowRemove)
            {
                foreach (DictionaryEntry item in keys)
                {
                    if (item.Value is Int32)
                    {
                        this.Source.RemoveAt((int)item.Value);
                    }
                }
            }
            else
            {
                callback(0, new Exception("Original data source does not support deletes."));
            }
        }

        /// <summary>
        /// Sorting is handed to the binding list itself when it supports sorting on a single field.
        /// Otherwise the base class sorts through a SortableRecordsCollection.
        /// </summary>
        protected override void CreateRecords(DataSourceSelectArguments arguments)
        {
            string sortExpression = arguments.SortExpression;
            if (!this.Source.SupportsSorting || sortExpression.IndexOf(',') != -1)
            {
                base.CreateRecords(arguments);
                return;
            }

            if ( sortExpression.Length > 0 )
            {
				ListSortDirection sortDirection = ListSortDirection.Ascending;
				// Only a trailing " desc" (any case) sets Descending, and its five characters are
				// removed. For example, "Name DESC" sorts Name descending. Any other text, such as
				// " asc", stays part of the field name.
				if ( sortExpression.ToLower().EndsWith(" desc") )
					sortDirection = ListSortDirection.Descending;

				string sortField = sortExpression;
				if (sortDirection == ListSortDirection.Descending)
					sortField = sortField.Remove(sortField.Length - 5, 5);

                // The sort property is looked up on the first item. An empty list, or a name that
                // matches no property, leaves the list unsorted.
                IEnumerator enumerator = Source.GetEnumerator();
                enumerator.Reset();

                if (enumerator.MoveNext())
                {
                    PropertyDescriptorCollection properties = TypeDescriptor.GetProperties(enumerator.Current);
                    PropertyDescriptor sortProperty = properties[sortField];
                    if (sortProperty != null)
                    {
						// ApplySort reorders the bound list itself, so the order stays in place
						// for later reads of the source.
						Source.ApplySort(sortProperty, sortDirection);
                    }

                }
            }

            // Paging then runs over the list in its sorted order. An existing
            // PageableRecordsCollection is kept.
            if (Records == null || !(Records is PageableRecordsCollection))
            {
                SetRecords(new PageableRecordsCollection(this));
            }
        }
    }

    public class DataSourceControlAdapter : DataSourceAdapter
    {
        public DataSourceControlAdapter(DataSourceObjectView owner, object source)
            : base(owner, source)
        {
        }

        public virtual IDataSource Source
        {
            get { return base.Source as IDataSource; }
            set { base.Source = value; }
        }

        private System.Collections.IEnumerable _data;
        protected virtual System.Collections.IEnumerable Data
        {
            get { return _data; }
            set { _data = value; }
        }

        /// <summary>
        /// A private copy of the caller's arguments. AdjustSelectArguments can then change it
        /// without touching the arguments the caller passed to Select.
        /// </summary>
        System.Web.UI.DataSourceSelectArguments dsArguments = new DataSourceSelectArguments();

        /// <summary>
        /// Copies the five paging, sorting and count fields from source to dest, overwriting what
        /// dest had.
        /// </summary>
        public static void CopySelectArguments(System.Web.UI.DataSourceSelectArguments dest, System.Web.UI.DataSourceSelectArguments source)
        {
            dest.MaximumRows = source.MaximumRows;
            dest.RetrieveTotalRowCount = source.RetrieveTotalRowCount;
            dest.SortExpression = source.SortExpression;
            dest.StartRowIndex = source.StartRowIndex;
            dest.TotalRowCount = source.TotalRowCount;
        }


        /// <summary>
        /// Asks for a total row count only when the view can provide one, whatever the caller
        /// requested.
        /// </summary>
        protected virtual void AdjustSelectArguments(System.Web.UI.DataSourceSelectArguments arguments, DataSourceView dataSourceView)
        {
            arguments.RetrieveTotalRowCount = dataSourceView.CanRetrieveTotalRowCount;
        }


        /// <summary>
        /// The copy is made before the null check, so dsArguments always reflects the latest
        /// Select. The data and the count come from the view's callback.
        /// </summary>
        protected override void InitSchema(System.Web.UI.DataSourceSelectArguments arguments)
        {
            CopySelectArguments(dsArguments, arguments);
            if (Source == null)
            {
                return;
            }
            DataSourceView view = Source.GetView(string.Empty);
            this.AdjustSelectArguments(dsArguments, view);
            view.Select(dsArguments, OnDataSourceViewSelectCallback);

            // Data is checked right after Select. The schema is therefore built only if the view
            // called back during the Select call. Otherwise Data is null and the schema is left
            // unchanged.
            if (Data == null)
            {
                return;
            }

            InitSchemaFromEnumerator(Data.GetEnumerator());
        }

        /// <summary>
        /// Stores the selected rows for InitSchema and InitRecords. If a total count was requested,
        /// it takes the view's TotalRowCount. Otherwise it uses the row count of a DataView. For
        /// any other result, the previous count is kept.
        /// </summary>
        private void OnDataSourceViewSelectCallback(System.Collections.IEnumerable data)
        {
            Data = data;

            if (dsArguments.RetrieveTotalRowCount)
            {
                // We want to use the value returned in the arguments.
                recordCount = dsArguments.TotalRowCount;
            }
            else if (data is DataView)
            {
                recordCount = ((DataView)data).Count;
            }

        }

        /// <summary>
        /// A row filter calls for a FilterableRecordsCollection. Without one, a plain
        /// DataRecordCollection is used.
        /// </summary>
        protected override void CreateRecords(System.Web.UI.DataSourceSelectArguments arguments)
        {
            if (RowFilter.Length > 0)
            {
                if (Records != null && Records is FilterableRecordsCollection)
                {
                    return;
                }
                SetRecords(new FilterableRecordsCollection(this));
                return;
            }

            // Records is declared as DataRecordCollection, so this test passes whenever any
            // collection already exists, and that collection is reused whatever its kind.
            if (Records != null && Records is DataRecordCollection)
            {
                return;
            }
            SetRecords(new DataRecordCollection(this));
        }

        protected override void InitRecords(DataSourceSelectArguments arguments)
        {
            if (Data == null)
            {
                return;
            }

            CreateRecords(arguments);

            Records.SelectArguments = arguments;
            Records.SetOriginalEnumerator(Data.GetEnumerator());
        }

        /// <summary>
        /// Starts at -1 and changes only in the select callback. It is not reset between selects.
        /// </summary>
        private int recordCount = -1;
        public override int GetRecordCount()
        {
            return recordCount;
        }

        /// <summary>
        /// If exactly one row is affected and there is no error, each value that differs from its
        /// old value is written onto dataItem through its property descriptor, so the bound item
        /// matches the stored row. The caller's callback then gets the view's result, and its
        /// return value is passed back.
        /// </summary>
        public override void Update(object dataItem, IDictionary keys, IDictionary values, IDictionary oldValues, System.Web.UI.DataSourceViewOperationCallback callback)
        {
            DataSourceView view = Source.GetView(string.Empty);
            if (view.CanUpdate)
            {
                view.Update(keys, values, oldValues, delegate(int affectedRecords, Exception exception)
                {
                    if (affectedRecords == 1 && exception == null)
                    {
                        PropertyDescriptorCollection properties = TypeDescriptor.GetProperties(dataItem);
                        foreach (string key in values.Keys)
                        {
                            if (!object.Equals(values[key], oldValues[key]))
                            {
                                properties[key].SetValue(dataItem, values[key]);
                            }
                        }
                    }

                    return callback(affectedRecords, exception);
                });
            }
            else
            {
                callback(0, new Exception("Original data source does not support updates."));
            }
        }

        /// <summary>
        /// Deletion is handed to the control's default view, which calls the caller's callback. A
        /// view that cannot delete reports zero rows and an exception.
        /// </summary>
        public override void Delete(IDictionary keys, IDictionary oldValues, DataSourceViewOperationCallback callback)
        {
            DataSourceView view = Source.GetView(string.Empty);
            if (view.CanDelete)
            {
                view.Delete(keys, oldValues, callback);
            }
            else
            {
                callback(0, new Exception("Original data source does not support deletes."));
            }
        }

    }

    public class SqlDataSourceAdapter : DataSourceControlAdapter
    {
        public SqlDataSourceAdapter(DataSourceObjectView owner, object source)
            : base(owner, source)
        {
        }

        public new SqlDataSource Source
        {
            get
            {
                return base.Source as SqlDataSource;
            }
        }

        /// <summary>
        /// Records ends up as a PageableRecordsCollection whenever the current collection is not
        /// one, including after the base call for a row filter.
        /// </summary>
        protected override void CreateRecords(System.Web.UI.DataSourceSelectArguments arguments)
        {
            if (RowFilter.Length > 0)
            {
                base.CreateRecords(arguments);
            }

            if (Records != null && Records is PageableRecordsCollection)
            {
                return;
            }
            SetRecords(new PageableRecordsCollection(this));
        }

        /// <summary>
        /// Unlike the base version, this only ever turns RetrieveTotalRowCount off. It also clears
        /// paging when the view cannot page, so the view is asked for all rows from the start.
        /// </summary>
        protected override void AdjustSelectArguments(DataSourceSelectArguments arguments, DataSourceView dsView)
        {
            if (!dsView.CanRetrieveTotalRowCount)
            {
                arguments.RetrieveTotalRowCount = false;
            }
            if (!dsView.CanPage)
            {
                arguments.MaximumRows = 0;
                arguments.StartRowIndex = 0;
            }
        }

        public override System.Web.UI.WebControls.ParameterCollection UpdateParameters
        {
            get
            {
                return Source.UpdateParameters;
            }
        }

        public override System.Web.UI.WebControls.ParameterCollection DeleteParameters
        {
            get
            {
                return Source.DeleteParameters;
            }
        }
    }

    public class ObjectDataSourceAdapter : DataSourceControlAdapter
    {
        public ObjectDataSourceAdapter(DataSourceObjectView owner, object source)
            : base(owner, source)
        {
        }

        public new ObjectDataSource Source
        {
            get
            {
                return base.Source as ObjectDataSource;
            }
        }

        public override System.Web.UI.WebControls.ParameterCollection UpdateParameters
        {
            get
            {
                return Source.UpdateParameters;
            }
        }

        public override System.Web.UI.WebControls.ParameterCollection DeleteParameters
        {
            get
            {
                return Source.DeleteParameters;
            }
        }

    }

    public class DataViewDataSourceAdapter : DataSourceAdapter
    {
        public DataViewDataSourceAdapter(DataSourceObjectView owner, object source)
            : base(owner, source)
        {
        }

        public virtual DataView Source
        {
            get { return base.Source as DataView; }
            set { base.Source = value; }
        }

        protected override void CreateRecords(System.Web.UI.DataSourceSelectArguments arguments)
        {
            if (Records != null && Records is PageableRecordsCollection)
            {
                return;
            }
            SetRecords(new PageableRecordsCollection(this));

        }

        /// <summary>
        /// The sort expression and the owner's row filter are written onto the DataView itself.
        /// They stay on it after Select, and Count then reflects the filter.
        /// </summary>
        protected override void InitSchema(System.Web.UI.DataSourceSelectArguments dsArguments)
        {
            if (Source == null)
            {
                return;
            }
            Source.Sort = dsArguments.SortExpression;
            Source.RowFilter = OwnerView.OwnerDataSource.RowFilter;
            InitSchemaFromEnumerator(Source.GetEnumerator());
        }

        protected override void InitRecords(DataSourceSelectArguments arguments)
        {
            if (Source == null)
            {
                return;
            }

            // The records enumerate the same DataView, so they see the sort and filter set during
            // InitSchema.
            CreateRecords(arguments);

            Records.SelectArguments = arguments;
            Records.SetOriginalEnumerator(Source.GetEnumerator());
        }


        public override void Delete(IDictionary keys, IDictionary oldValues, System.Web.UI.DataSourceViewOperationCallback callback)
        {
            base.Delete(keys, oldValues, callback);
        }

        /// <summary>
        /// Reads Count from the DataView, which already has the row filter applied.
        /// </summary>
        public override int GetRecordCount()
        {
            return Source.Count;
        }
    }
    #endregion

    internal class HierarchicalDataSourceAdapter : DataSourceAdapter
    {
        public HierarchicalDataSourceAdapter(DataSourceObjectView owner, object source)
            : base(owner, source)
        {
            // Kept untyped so InitSchema can also treat the source as an IDataSource.
            this._source = source;
        }

        private object _source;

        private System.Web.UI.DataSourceSelectArguments dsArguments = new DataSourceSelectArguments();

        public virtual IHierarchicalDataSource Source
        {
            get { return base.Source as IHierarchicalDataSource; }
            set { base.Source = value; }
        }

        private System.Web.UI.IHierarchicalEnumerable _data;
        protected virtual System.Web.UI.IHierarchicalEnumerable Data
        {
            get { return _data; }
            set { _data = value; }
        }

        protected override void InitSchema(System.Web.UI.DataSourceSelectArguments arguments)
        {
            if (Source == null)
            {
                return;
            }
            // The hierarchical view's top-level items become Data, which InitRecords enumerates.
            Data = Source.GetHierarchicalView(string.Empty).Select();

            // Expects the source to also be an IDataSource whose default view is an
            // XmlDataSourceView. The flat rows from that view are what the schema step enumerates.
            XmlDataSourceView view = (this._source as IDataSource).GetView(string.Empty) as XmlDataSourceView;
            System.Collections.IEnumerable enumeration = (view.Select(DataSourceSelectArguments.Empty));

            IEnumerator enumerator = enumeration.GetEnumerator();
            InitSchemaFromEnumerator(enumerator);
        }

        protected override void InitSchemaFromEnumerator(System.Collections.IEnumerator enumerator)
        {
            while (enumerator.MoveNext())
            {
                string dataFieldName = Convert.ToString(DataBinder.Eval(enumerator.Current, "Name"));
            }
        }

        /// <summary>
        /// Follows only the first item at each level. It adds one field per level, named by the
        /// item's hierarchy type, and recurses into that item's children until an item has none.
        /// </summary>
        protected virtual void InitSchemaFromEnumeratorRecursive(System.Web.UI.IHierarchicalEnumerable enumerable, int depth)
        {
            IEnumerator enumerator = enumerable.GetEnumerator();
            if (enumerator.MoveNext())
            {
                IHierarchyData hierarchyData = enumerable.GetHierarchyData(enumerator.Current);
                 
                Schema.Add(new DataField(hierarchyData.Type, hierarchyData.Item.GetType(), hierarchyData.Item));
                if (hierarchyData.HasChildren)
                {
                    IHierarchicalEnumerable childEnumerable = hierarchyData.GetChildren();
                    if (childEnumerable != null)
                    {
                        InitSchemaFromEnumeratorRecursive(childEnumerable, depth + 1);
                    }
                }
            }
        }

        protected override void CreateRecords(System.Web.UI.DataSourceSelectArguments arguments)
        {
            if (RowFilter.Length > 0)
            {
                if (Records != null && Records is FilterableRecordsCollection)
                {
                    return;
                }
                SetRecords(new FilterableRecordsCollection(this));
                return;
            }

            if (Records != null && Records is DataRecordCollection)
            {
                return;
            }
            SetRecords(new DataRecordCollection(this));
        }

        protected override void InitRecords(DataSourceSelectArguments arguments)
        {
            if (Data == null)
            {
                return;
            }

            CreateRecords(arguments);

            Records.SelectArguments = arguments;
            Records.SetOriginalEnumerator(Data.GetEnumerator());
        }
    }
}
