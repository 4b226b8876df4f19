/*
 * Turns data sources into web objects for a control, and reads data-source rows through pageable,
 * filterable and sortable record collections. A caller runs DataBind on a DataBot subclass.
 * FlatDataBot first selects rows from an IDataSource view into EnumerableData. PerformDataBinding
 * then creates a collection through the DataBindingManager, pre-binds the current binding and
 * passes each item to BindItem, which creates, fills, templates and reports one web object, while
 * HierarchicalDataBot instead walks an IHierarchicalEnumerable recursively, choosing a binding per
 * level and node type. On the record side, DataRecordsEnumerator keeps calling its collection's
 * GetNextRecord with the last record it received; each collection subclass wraps source items in
 * DataRecord objects and adds paging by SelectArguments, filtering by the adapter's FilterRecord,
 * and a sort whose field order DataRecord.CompareTo reads.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Infragistics.Web.UI.Framework.Data
{
	/// <summary>
	/// Holds the control, the data and the binding manager for one bind; DataBind delegates to the
	/// subclass's PerformDataBinding.
	/// </summary>
	public abstract class DataBot
	{
		System.Web.UI.WebControls.WebControl _control;
		DataBindingManager _dataBindingManager;
		object _data;
		/// <summary>
		/// Binding in use for the current pass; the subclasses set it from the manager's default
		/// binding before any item is bound.
		/// </summary>
		DataBinding _currentBinding;
		
		public DataBot(System.Web.UI.WebControls.WebControl control, object data, DataBindingManager dataBindingManager)
		{
			_control = control;
			_data = data;
            _dataBindingManager = dataBindingManager;
		}

		protected System.Web.UI.WebControls.WebControl Control
		{
			get { return _control; }
		}

		protected object Data
		{
			get { return _data; }
			set { _data = value; }
		}

		protected DataBinding CurrentBinding
		{
			get { return _currentBinding; }
			set { _currentBinding = value; }
		}

		public DataBindingManager DataBindingManager
		{
			get { return _dataBindingManager; }
			set { _dataBindingManager = value; }
		}

		public virtual void DataBind()
		{
			PerformDataBinding();
		}

		/// <summary>
		/// Each subclass walks its data here and turns the items into web objects through
		/// DataBindingManager.
		/// </summary>
		protected abstract void PerformDataBinding();

		/// <summary>
		/// Empty here; FlatDataBot overrides it to run a select on its data source before binding.
		/// </summary>
		protected virtual void PerformDataSelection()
		{
		}

		/// <summary>
		/// Searches upward: starting at the control's own naming container, every container up to
		/// and including the page is asked for controlID, and the first hit wins, so an ID in a
		/// nearer container shadows the same ID higher up. Returns null if the page has no match
		/// either, and throws if the chain of naming containers ends before the page is reached, as
		/// for a control outside a page tree.
		/// </summary>
		public static System.Web.UI.Control FindDataSourceControl(System.Web.UI.Control control, string controlID)
		{
			System.Web.UI.Control namingContainer = control;
			System.Web.UI.Control dataControl = null;

			// A page has nothing above it, so only its own children are searched.
			if (control == control.Page)
				return control.FindControl(controlID);

			while (dataControl == null && namingContainer != control.Page)
			{
				namingContainer = namingContainer.NamingContainer;
				if (namingContainer == null)
					throw new HttpException(SR.GetString("DataBot_NoNamingContainer", control.GetType().Name, control.ID));
				dataControl = namingContainer.FindControl(controlID);
			}

			return dataControl;
		}

		/// <summary>
		/// The checks run in a fixed order and the first match wins, which matters because one type
		/// can implement several of these: a SiteMapDataSource is reported as INavigateUIData
		/// although it is also a hierarchical data source, and an IListSource that is also an
		/// IDataSource is reported as IListSource. Any other enumerable, a string included, falls
		/// through to IEnumerable.
		/// </summary>
		public static DataSourceType AnalyzeDataSource(object dataSource)
		{
			if (dataSource == null)
				return DataSourceType.Invalid;

			if (dataSource is Infragistics.Web.UI.DataSourceObject)
				return DataSourceType.DataSourceObject;

			if (dataSource is SiteMapDataSource)
				return DataSourceType.INavigateUIData;

			if (dataSource is IHierarchicalEnumerable)
				return DataSourceType.IHierarchicalEnumerable;

			if (dataSource is IHierarchicalDataSource)
				return DataSourceType.IHierarchicalDataSource;

			if (dataSource is IListSource)
				return DataSourceType.IListSource;

			if (dataSource is IDataSource)
				return DataSourceType.IDataSource;

			if (dataSource is System.Collections.IEnumerable)
				return DataSourceType.IEnumerable;

			return DataSourceType.Invalid;
		}
	}

	/// <summary>
	/// Binds a plain sequence: every item becomes one web object in a single collection created
	/// without a parent object.
	/// </summary>
	public class EnumDataBot : DataBot
	{
		System.Collections.IEnumerable _enumerableData;
		
		public EnumDataBot(System.Web.UI.WebControls.WebControl control, object data, DataBindingManager dataBindingManager)
			: base(control, data, dataBindingManager)
		{
			// Null when the data is not enumerable; FlatDataBot later replaces this with the rows
			// from its select.
			_enumerableData = data as System.Collections.IEnumerable;
		}

		protected System.Collections.IEnumerable EnumerableData
		{
			get { return _enumerableData; }
			set { _enumerableData = value; }
		}

		/// <summary>
		/// PreBind receives the property descriptors of the first item only, so every later item is
		/// bound against that item's shape. An empty sequence still creates the collection but
		/// never calls PreBind or binds anything.
		/// </summary>
		protected override void PerformDataBinding()
		{
			CurrentBinding = DataBindingManager.GetDefaultBinding();

			System.Collections.IList collection = DataBindingManager.CreateCollection(null);
			if (collection == null)
				throw new System.InvalidOperationException(SR.GetString("DataBot_CollectionIsNull", Control.ID));

			bool first = true;
			foreach (object dataItem in EnumerableData)
			{
				if (first)
				{
					first = false;
					((IDataBinding)CurrentBinding).PreBind(TypeDescriptor.GetProperties(dataItem));
				}

				BindItem(collection, dataItem, CurrentBinding);
			}
		}

		/// <summary>
		/// Asks the manager for a new web object inside the given collection, then fills it through
		/// the other overload.
		/// </summary>
		protected virtual IDataObject BindItem(System.Collections.IList collection, object dataItem, DataBinding dataBinding)
		{
			IDataObject webObject = DataBindingManager.CreateWebObject(collection);
			return BindItem(webObject, dataItem, dataBinding);
		}

		/// <summary>
		/// The steps run in order: values are bound first, then EnsureTemplate runs, and only after
		/// both is OnItemBound called with the object. Throws if the manager returned no web
		/// object.
		/// </summary>
		protected virtual IDataObject BindItem(IDataObject webObject, object dataItem, DataBinding dataBinding)
		{
			if (webObject == null)
				throw new System.InvalidOperationException(SR.GetString("DataBot_WebObjectIsNull", Control.ID));

			((IDataBinding)dataBinding).BindValue(webObject, dataItem);

			webObject.EnsureTemplate();
			DataBindingManager.OnItemBound(webObject);

			return webObject;
		}
	}

	/// <summary>
	/// Adds a select step for IDataSource data: the rows come from the view named by DataMember and
	/// arrive through a callback into EnumerableData.
	/// </summary>
	public class FlatDataBot : EnumDataBot
	{
		IDataSource _currentDataSource;
		bool _currentDataSourceValid;
		/// <summary>
		/// Passed as the view name to GetView when the view is first fetched.
		/// </summary>
		string _dataMember = String.Empty;
		DataSourceView _currentView;
		bool _currentViewValid;
		/// <summary>
		/// Replaced by a fresh value from the manager on every DataBind, so a value assigned from
		/// outside before DataBind is lost.
		/// </summary>
		DataSourceSelectArguments _selectArguments;

		public FlatDataBot(System.Web.UI.WebControls.WebControl control, object data, DataBindingManager dataBindingManager)
			: base(control, data, dataBindingManager)
		{
		}

		protected System.Web.UI.IDataSource CurrentDataSource
		{
			get { return _currentDataSource; }
            set { _currentDataSource = value; }
		}

		protected bool CurrentDataSourceValid
		{
			get { return _currentDataSourceValid; }
            set { _currentDataSourceValid = value; }
		}

		protected System.Web.UI.DataSourceView CurrentView
		{
			get { return _currentView; }
			set { _currentView = value; }
		}

		protected bool CurrentViewValid
		{
			get { return _currentViewValid; }
			set { _currentViewValid = value; }
		}

		public DataSourceSelectArguments SelectArguments
		{
			get { return _selectArguments; }
            set { _selectArguments = value; }
		}

		public string DataMember
		{
			get { return _dataMember; }
			set { _dataMember = value; }
		}

		/// <summary>
		/// The selection fills EnumerableData through the callback before the binding starts. If
		/// SelectArguments is null, or the data is no IDataSource, no select runs.
		/// </summary>
		public override void DataBind()
		{
			// Set directly on the field; data that is not an IDataSource leaves it null, which
			// skips the select below.
			_currentDataSource = this.Data as IDataSource;

			SelectArguments = DataBindingManager.CreateDataSourceSelectArguments();
			if (_currentDataSource != null)
				PerformDataSelection();
			CurrentBinding = DataBindingManager.GetDefaultBinding();
            // After a select, Data is still the data source object, so this check only stops a
            // bind with no data at all; the rows themselves are in EnumerableData.
            if (Data != null)
			    base.DataBind();
		}

		/// <summary>
		/// GetDataSourceView throws when no view is found. Select hands its rows to
		/// OnDataSourceViewSelectCallback, which replaces EnumerableData.
		/// </summary>
		protected override void PerformDataSelection()
		{
			DataSourceView view = GetDataSourceView();

			if (_selectArguments != null)
				view.Select(_selectArguments, OnDataSourceViewSelectCallback);
		}

		private void OnDataSourceViewSelectCallback(System.Collections.IEnumerable data)
		{
			EnumerableData = data;
		}

		/// <summary>
		/// The view is fetched once and kept in CurrentView; later calls return it even if
		/// DataMember or the data source has since changed, until CurrentViewValid is set back to
		/// false. Needs a non-null CurrentDataSource.
		/// </summary>
		protected DataSourceView GetDataSourceView()
		{
			if (!_currentViewValid)
			{
				string viewName = DataMember;
				_currentDataSourceValid = true;
				DataSourceView view = _currentDataSource.GetView(viewName);
                if (view == null)
					throw new System.InvalidOperationException(SR.GetString("DataBot_ViewNotFound", Control.ID));
				_currentView = view;
				_currentViewValid = true;
			}

			return _currentView;
		}
	}

	/// <summary>
	/// Binds rows from a DataSourceObject, whose select yields DataRecord wrappers; the DataItem of
	/// each record is what gets bound.
	/// </summary>
	public class DSDataBot : FlatDataBot
	{
		DataSourceObject _dsObject;
		System.Collections.IEnumerator _dataEnumerator;
		
		public DSDataBot(System.Web.UI.WebControls.WebControl control, object data, DataBindingManager dataBindingManager)
			: base(control, data, dataBindingManager)
		{
			_dsObject = data as DataSourceObject;
		}

		/// <summary>
		/// Depends on DataBind having run the select: CurrentView must be a DataSourceObjectView
		/// fetched by GetDataSourceView. PreBind gets the adapter's original schema rather than the
		/// first item's properties, so it runs even when the result is empty; the "as" cast passes
		/// null when that schema is not a PropertyDescriptorCollection.
		/// </summary>
		protected override void PerformDataBinding()
		{
			CurrentBinding = DataBindingManager.GetDefaultBinding();
			((IDataBinding)CurrentBinding).PreBind(((DataSourceObjectView)CurrentView).DataAdapter.Schema.OriginalSchema as PropertyDescriptorCollection);

			System.Collections.IList collection = DataBindingManager.CreateCollection(null);
			if (collection == null)
				throw new System.InvalidOperationException(SR.GetString("DataBot_CollectionIsNull", Control.ID));

			foreach (DataRecord dataRecord in EnumerableData)
				BindItem(collection, dataRecord.DataItem, CurrentBinding);
		}

		/// <summary>
		/// Binds the next row into a web object the caller already holds, one row per call. The
		/// enumerator is taken from EnumerableData on the first call and kept, so each call
		/// continues where the previous one stopped. Example: with three rows, four calls bind rows
		/// one to three and the fourth binds nothing.
		/// </summary>
		public void BindRecord(IDataObject record)
		{
			if (_dataEnumerator == null)
				_dataEnumerator = EnumerableData.GetEnumerator();

			if (_dataEnumerator != null && _dataEnumerator.MoveNext())
				BindItem(record, ((DataRecord)_dataEnumerator.Current).DataItem, CurrentBinding);
		}
	}

	/// <summary>
	/// Binds tree data level by level: the children of each node go into a collection created for
	/// that node, and the binding is chosen per level and node type.
	/// </summary>
	public class HierarchicalDataBot : EnumDataBot
	{
		IHierarchicalDataSource _currentHierarchicalDataSource;
		/// <summary>
		/// Used when the data is already an IHierarchicalEnumerable and there is no hierarchical
		/// data source to ask for a view.
		/// </summary>
		IHierarchicalEnumerable _hEnum;
		/// <summary>
		/// Counts BindChildren calls made without an HTTP context; it is never reset, so the cap
		/// applies over the whole life of this bot.
		/// </summary>
		int _designTimeNodeCount;
		
		public HierarchicalDataBot(System.Web.UI.WebControls.WebControl control, object data, DataBindingManager dataBindingManager)
			: base(control, data, dataBindingManager)
		{
			_currentHierarchicalDataSource = data as IHierarchicalDataSource;
			_hEnum = data as IHierarchicalEnumerable;
		}

		/// <summary>
		/// Returns null when the data is not an IHierarchicalDataSource, letting PerformDataBinding
		/// fall back to the enumerable; throws if a source exists but has no view for the path.
		/// </summary>
		protected virtual HierarchicalDataSourceView GetData(string dataPath)
		{
			if (_currentHierarchicalDataSource == null)
				return null;

			HierarchicalDataSourceView dataSourceView = _currentHierarchicalDataSource.GetHierarchicalView(dataPath);
			if (dataSourceView == null)
				throw new System.InvalidOperationException(SR.GetString("HierarchicalDataBot_ViewNotFound", Control.ID));

			return dataSourceView;
		}

		/// <summary>
		/// Ranks the bindings for one node. A binding at this depth whose DataMember equals the
		/// node type, ignoring case, returns at once. Otherwise a binding with Depth -1 and a
		/// matching DataMember beats one at this depth with an empty DataMember, and among equal
		/// ranks the first in the list is kept. Bindings at other depths are ignored, and the
		/// manager's default is the last resort. Example at level 2 for type "Book": with bindings
		/// (2, ""), (-1, "book"), (2, "Book") the third returns; without it, the second wins.
		/// </summary>
		protected DataBinding SelectBinding(IHierarchicalEnumerable hEnumerable, object dataObject, int level)
		{
			IHierarchyData hData = hEnumerable.GetHierarchyData(dataObject);
			string nodeType = hData.Type;
			DataBinding defaultBinding = null;
			int defaultRank = 0;

			// An empty type counts as no type. String.Equals with one null side is false, so an
			// untyped node can only match through an empty DataMember at its own depth.
			if (nodeType != null && nodeType.Length == 0)
				nodeType = null;

			// find out match hir data bind
			foreach (DataBinding binding in DataBindingManager.DataBindings)
			{
				if (binding.Depth == level)
				{
					if (String.Equals(binding.DataMember, nodeType, System.StringComparison.CurrentCultureIgnoreCase))
						return binding;
					else if (defaultRank < 1 && binding.DataMember.Length == 0)
					{
						defaultBinding = binding;
						defaultRank = 1;
					}
				}
				else
				{
					if (String.Equals(binding.DataMember, nodeType, System.StringComparison.CurrentCultureIgnoreCase) &&
						defaultRank < 2 && binding.Depth == -1)
					{
						defaultBinding = binding;
						defaultRank = 2;
					}
				}
			}

			if (defaultBinding == null)
				defaultBinding = DataBindingManager.GetDefaultBinding();

			return defaultBinding;
		}

		/// <summary>
		/// The root's DataPath selects the starting view. A hierarchical data source takes
		/// precedence over the enumerable form of the data, and with neither it throws. In design
		/// mode an empty top level also throws.
		/// </summary>
		protected override void PerformDataBinding()
		{
			IHierarchicalDataObject rootWebObject = DataBindingManager.RootWebObject;
			HierarchicalDataSourceView view = GetData(rootWebObject.DataPath);
			IHierarchicalEnumerable children = null;

			if (view != null)
				children = view.Select();
			else if (_hEnum != null)
				children = _hEnum;
			else
				throw new System.InvalidOperationException(SR.GetString("TreeView_DataSourceReturnedNullView", Control.ID));

			if (DataBindingManager.DesignMode)
			{
				bool noItems = true;
				foreach (object obj in children)
				{
					noItems = false;
					break;
				}

				if (noItems)
					throw new Exception(SR.GetString("InvalidDataSource"));
			}

			BindChildren(rootWebObject, children, rootWebObject.Level);
		}

		/// <summary>
		/// Recursive and depth first: each child is bound and, if it has children and its binding
		/// allows it, the child's subtree is bound before the next sibling.
		/// </summary>
		void BindChildren(IHierarchicalDataObject dataObject, IHierarchicalEnumerable hEnumerable, int level)
		{
			// Without an HTTP context the walk is capped. Calls are counted, and once more than
			// 100 have run, every further call returns at once, so at most 101 nodes get their
			// children bound.
			if (HttpContext.Current == null)
			{
				if (_designTimeNodeCount > 100)
					return;

				_designTimeNodeCount++;
			}

			IDataBinding binding = null;
			
			// The collection is created before the depth check, so a node beyond MaxDataBindDepth
			// still gets its collection but is not marked Populated. Example: with
			// MaxDataBindDepth 1, a call at level 2 returns here; -1 means no limit.
			System.Collections.IList collection = DataBindingManager.CreateCollection(dataObject);
			if (collection == null)
				throw new System.InvalidOperationException(SR.GetString("DataBot_CollectionIsNull", Control.ID));

			if (DataBindingManager.MaxDataBindDepth != -1 && level > DataBindingManager.MaxDataBindDepth)
				return;

			dataObject.Populated = true;
			bool firstChild = true;

			foreach (object dataItem in hEnumerable)
			{
				if (firstChild)
				{
					// The binding and PreBind come from the first child only, so every sibling in
					// this set shares one binding even if their node types differ.
					binding = SelectBinding(hEnumerable, dataItem, level);
					binding.PreBind(TypeDescriptor.GetProperties(dataItem));
					firstChild = false;
				}

				var childDataObject = (BindItem(collection, dataItem, (DataBinding)binding) as IHierarchicalDataObject);
				var hierarchyData = hEnumerable.GetHierarchyData(dataItem);

				// DataPath is set only on nodes that have children, and before
				// ShouldBindToNextLevel is asked, so a binding that declines to descend still
				// leaves the path on the object.
				if (hierarchyData.HasChildren)
				{
					childDataObject.DataPath = hierarchyData.Path;
					if (binding.ShouldBindToNextLevel(childDataObject, hierarchyData))
					{
						IHierarchicalEnumerable hNextLevel = hierarchyData.GetChildren();
						BindChildren(childDataObject, hNextLevel, level + 1);
					}
				}
			}
		}
	}

	/// <summary>
	/// Describes one schema column: its name, CLR type, the schema item it came from, and whether
	/// it is part of the key.
	/// </summary>
	public class DataField
	{
		private System.Type type;
		private object dataFieldItem;
		private bool isDataKeyField;
		private string name = String.Empty;

		public DataField(string name, System.Type type, object dataFieldItem)
		{
			this.name = name;
			this.type = type;
			this.dataFieldItem = dataFieldItem;
		}

		public virtual string Name
		{
			get { return name; }
			set { name = value; }
		}

		public virtual System.Type Type
		{
			get { return type; }
			set { type = value; }
		}

		public virtual object DataFieldItem
		{
			get { return dataFieldItem; }
			set { dataFieldItem = value; }
		}

		public bool IsDataKeyField
		{
			get { return isDataKeyField; }
			set { isDataKeyField = value; }
		}

		/// <summary>
		/// Only string and Int32 fields are converted. Other types give null, and a filter on such
		/// a field then matches no record in FilterRecord.CompareTo.
		/// </summary>
		public object Parse(string str)
		{
			// int.Parse uses the current culture and throws for non-numeric text or values outside
			// Int32, so a bad value in a row filter fails while the filter is being parsed.
			if (Type == typeof(string))
				return str;
			else if (Type == typeof(System.Int32))
				return int.Parse(str);

			return null;
		}
	}

	/// <summary>
	/// Ordered list of fields that also keeps the schema object the fields were built from.
	/// </summary>
	public class DataFieldCollection : System.Collections.ObjectModel.Collection<DataField>
	{
		private object originalSchema;

		public DataFieldCollection()
		{
		}

		public DataFieldCollection(object originalSchema)
		{
			this.originalSchema = originalSchema;
		}

		public object OriginalSchema
		{
			get { return originalSchema; }
			set { originalSchema = value; }
		}

		/// <summary>
		/// Linear scan that returns the first field with a matching name; String.Compare with
		/// ignoreCase uses the current culture. The string indexer calls it case-sensitively, so
		/// this["id"] misses a field named "Id".
		/// </summary>
		public DataField Find(string name, bool ignoreCase)
		{
			for (int i = 0; i < Count; i++)
			{
				if (String.Compare(this[i].Name, name, ignoreCase) == 0)
					return this[i];
			}

			return null;
		}

		public DataField this[string name]
		{
			get { return Find(name, false); }
		}

		public void Init(object originalSchema)
		{
			this.OriginalSchema = originalSchema;
		}
	}

	/// <summary>
	/// Wraps one source item for a record collection; the owner gives access to the adapter's
	/// primary key and, when it is a SortableRecordsCollection, to the sort order that CompareTo
	/// uses.
	/// </summary>
	public class DataRecord : System.IComparable
	{
		DataRecordCollection owner;
		private object dataItem;
		object[] _dataKey;
		/// <summary>
		/// -1 marks a record with no position yet; DataRecordsEnumerator assigns one the first time
		/// it returns the record.
		/// </summary>
		int _dataSourceIndex = -1;

		public DataRecord(DataRecordCollection owner)
		{
			this.owner = owner;
		}

		public DataRecord(DataRecordCollection owner, object dataItem)
		{
			this.owner = owner;
			this.dataItem = dataItem;
		}

		public DataRecordCollection OwnerCollection
		{
			get { return owner; }
		}

		public virtual object DataItem
		{
			get { return dataItem; }
			set { dataItem = value; }
		}

		/// <summary>
		/// When both the item and the adapter's PrimaryKey exist, every read recomputes the key
		/// values into a cached array and reallocates it only when the key length changes, so a
		/// caller still holding the array from an earlier read sees it overwritten. Otherwise the
		/// last stored or assigned array, possibly null, is returned.
		/// </summary>
		public virtual object[] DataKey
		{
			get
			{
				DataField[] primaryKey = OwnerCollection.OwnerAdapter.PrimaryKey;

				if (dataItem != null && primaryKey != null)
				{
					if (_dataKey == null || _dataKey.Length != primaryKey.Length)
					{
						_dataKey = new object[primaryKey.Length];
						for (int i = 0; i < primaryKey.Length; i++)
							_dataKey[i] = GetValue(primaryKey[i]);
					}
					else
					{
						for (int i = 0; i < primaryKey.Length; i++)
							_dataKey[i] = GetValue(primaryKey[i]);
					}
				}

				return _dataKey;
			}
			set { _dataKey = value; }
		}

		public virtual int DataSourceIndex
		{
			get { return _dataSourceIndex; }
			set { _dataSourceIndex = value; }
		}

		/// <summary>
		/// Reads through TypeDescriptor, so any item that exposes properties works; the field name
		/// must be one of the item's properties.
		/// </summary>
		public virtual object GetValue(DataField field)
		{
			return TypeDescriptor.GetProperties(DataItem)[field.Name].GetValue(DataItem);
		}

		public virtual object GetValue(string fieldName)
		{
			return TypeDescriptor.GetProperties(DataItem)[fieldName].GetValue(DataItem);
		}

		/// <summary>
		/// Items that are themselves comparable are compared directly. Otherwise the sort fields
		/// are tried in order until one differs, with the sign flipped for descending fields.
		/// Example with "Price DESC, Name": prices 5 and 3 give 1, negated to -1, so the record
		/// with price 5 sorts first; equal prices fall through to Name. With no sortable owner or
		/// no sort fields, every pair compares as 0.
		/// </summary>
		public int CompareTo(object obj)
		{
			DataRecord record = obj as DataRecord;

			if (DataItem is IComparable && record.DataItem is IComparable)
				return ((IComparable)DataItem).CompareTo(record.DataItem);

			SortableRecordsCollection sortableRecords = OwnerCollection as SortableRecordsCollection;
			if (sortableRecords == null || sortableRecords.SortedRecords == null)
				return 0;

			int result = 0;
			int i = 0;
			while (result == 0 && i < sortableRecords.SortedRecords.Length)
			{
				SortedRecord sortableColumn = sortableRecords.SortedRecords[i++];
				object value1 = GetValue(sortableColumn.FieldName);
				object value2 = record.GetValue(sortableColumn.FieldName);

				result = System.Collections.Comparer.Default.Compare(value1, value2);
				if (sortableColumn.SortDirection == SortDirection.Descending)
					result = -result;
			}

			return result;
		}
	}

	/// <summary>
	/// Walks a record collection by handing the last record back to GetNextRecord, which decides
	/// paging, filtering and order.
	/// </summary>
	public class DataRecordsEnumerator : System.Collections.Generic.IEnumerator<DataRecord>
	{
		DataRecordCollection owner;
		DataRecord _current;

		public DataRecordsEnumerator(DataRecordCollection owner)
		{
			this.owner = owner;
		}

		public DataRecordCollection OwnerCollection
		{
			get { return owner; }
		}

		public DataRecord Current
		{
			get { return _current; }
		}

		public void Dispose()
		{
		}

		object System.Collections.IEnumerator.Current
		{
			get { return _current; }
		}

		/// <summary>
		/// Each returned record that has no position yet gets the previous record's index plus one,
		/// and the first gets StartRowIndex. Example: with StartRowIndex 20, the first two records
		/// become 20 and 21. The index counts returned records, not source positions, so rows
		/// skipped by a filter leave no gaps.
		/// </summary>
		public bool MoveNext()
		{
			int index = -1;

			if (Current != null)
				index = Current.DataSourceIndex;
			else
				index = OwnerCollection.SelectArguments.StartRowIndex - 1;

			_current = OwnerCollection.GetNextRecord(Current);

			if (Current != null && Current.DataSourceIndex == -1)
				Current.DataSourceIndex = ++index;

			return Current != null;
		}

		/// <summary>
		/// Clearing Current makes the next MoveNext call GetNextRecord with null, which restarts
		/// the source.
		/// </summary>
		public void Reset()
		{
			_current = null;
		}
	}

	/// <summary>
	/// Base record collection: it reads the source enumerator forward and wraps each item in a new
	/// DataRecord, with no paging, filtering or sorting.
	/// </summary>
	public class DataRecordCollection : IEnumerable<DataRecord>
	{
		private DataSourceAdapter owner;
		private DataSourceSelectArguments selectArguments;
		private DataRecord current;
		private System.Collections.IEnumerator enumerator;
		private IEnumerator<DataRecord> recordsEnum;

		public DataRecordCollection(DataSourceAdapter owner)
		{
			this.owner = owner;
		}

		public DataSourceAdapter OwnerAdapter
		{
			get { return owner; }
		}

		/// <summary>
		/// Taken from the select arguments' TotalRowCount, not counted from the rows.
		/// </summary>
		public virtual int Count
		{
			get { return SelectArguments.TotalRowCount; }
		}

		public virtual DataSourceSelectArguments SelectArguments
		{
			get { return selectArguments; }
			set { selectArguments = value; }
		}

		protected DataRecord Current
		{
			get { return current; }
			set { current = value; }
		}

		public virtual System.Collections.IEnumerator GetOriginalEnumerator()
		{
			return enumerator;
		}

		/// <summary>
		/// Every call installs a new records enumerator; before the first call GetEnumerator
		/// returns null.
		/// </summary>
		protected internal virtual void SetOriginalEnumerator(System.Collections.IEnumerator enumerator)
		{
			this.enumerator = enumerator;
			recordsEnum = new DataRecordsEnumerator(this);
		}

		/// <summary>
		/// A null record restarts the source with Reset. Any other record must be the last one
		/// returned, otherwise the result is null, so reading is strictly sequential.
		/// </summary>
		public virtual DataRecord GetNextRecord(DataRecord record)
		{
			if (enumerator == null)
				return null;

			if (record == null)
				enumerator.Reset();
			else if (Current != record)
				return null;

			if (enumerator.MoveNext())
				return Current = new DataRecord(this, enumerator.Current);

			return null;
		}

		/// <summary>
		/// Returns the same enumerator object every time, so two loops share one cursor: a loop
		/// that stopped early leaves the next one to continue from there, while a finished pass
		/// leaves Current null and the next loop starts over.
		/// </summary>
		public virtual IEnumerator<DataRecord> GetEnumerator()
		{
			return recordsEnum;
		}

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return recordsEnum;
		}
	}

	/// <summary>
	/// Adds paging: on restart it skips StartRowIndex source rows and then returns at most
	/// MaximumRows rows.
	/// </summary>
	public class PageableRecordsCollection : DataRecordCollection
	{
		/// <summary>
		/// Source rows used in this pass, skipped ones included; the subclasses keep their own
		/// counters of the same name.
		/// </summary>
		int currentIndex = 0;

		public PageableRecordsCollection(DataSourceAdapter adapter)
			: base(adapter)
		{
		}

		/// <summary>
		/// Example: StartRowIndex 20 and MaximumRows 10 skip 20 items and return the next 10, and
		/// the eleventh call returns null. With MaximumRows 0 nothing is skipped and there is no
		/// limit, so every row is returned whatever StartRowIndex is.
		/// </summary>
		public override DataRecord GetNextRecord(DataRecord record)
		{
			System.Collections.IEnumerator enumerator = GetOriginalEnumerator();
			if (enumerator == null)
				return null;

			if (record == null)
			{
				enumerator.Reset();
				currentIndex = 0;

                if (SelectArguments.MaximumRows > 0 && SelectArguments.StartRowIndex > 0)
				{
					currentIndex = SelectArguments.StartRowIndex;
					int beforeCount = currentIndex;
					while (beforeCount-- > 0 && enumerator.MoveNext())
					{
					}
				}
			}
			else if (Current != record)
				return null;

            if (SelectArguments.MaximumRows > 0 && currentIndex - SelectArguments.StartRowIndex >= SelectArguments.MaximumRows)
				return null;

			if (enumerator.MoveNext())
			{
				currentIndex++;
				return Current = new DataRecord(this, enumerator.Current);
			}

			return null;
		}
	}

	/// <summary>
	/// Holds a parsed row filter of field-equals-value pairs; CompareTo returns 0 for a record that
	/// matches every pair.
	/// </summary>
	public class FilterRecord : IComparable
	{
		IDataSourceAdapter owner;
		System.Collections.ArrayList filterTriplets = new System.Collections.ArrayList();

		public FilterRecord(IDataSourceAdapter adapter, string rowFilter)
		{
			owner = adapter;
			ParseRowFilter(rowFilter);
		}

		public IDataSourceAdapter OwnerAdapter
		{
			get { return owner; }
		}

		/// <summary>
		/// Splits "A=1, B=x" on commas and then on "=". Only each whole pair is trimmed, so spaces
		/// around "=" stay in the field name and the value. An unknown field throws, and a pair
		/// without exactly one "=" ends the parse, keeping the pairs read before it.
		/// </summary>
		public void ParseRowFilter(string rowFilter)
		{
			if (String.IsNullOrEmpty(rowFilter))
				return;

			var filters = rowFilter.Split(',');
			foreach (string filter in filters)
			{
				String[] parts = filter.Trim().Split('=');
				if (parts.Length == 2)
				{
					DataField field = OwnerAdapter.Schema[parts[0]];
					if (field == null)
						throw new Exception("RowFilter is incorrect.");

					filterTriplets.Add(new Triplet(field, "=", field.Parse(parts[1])));
				}
				else
					return;
			}
		}

		/// <summary>
		/// No filter matches everything, and a non-record never matches. Values are compared with
		/// Equals on the parsed value, so the types must agree: "Id=5" matches a boxed Int32 5, but
		/// not an Int64 5.
		/// </summary>
		public int CompareTo(object obj)
		{
			if (filterTriplets.Count == 0)
				return 0;

			DataRecord record = obj as DataRecord;
			if (record == null)
				return -1;

			for (int i = 0; i < filterTriplets.Count; i++)
			{
				Triplet tri = filterTriplets[i] as Triplet; 
				if (tri.Second.ToString() == "=")
				{
					if (tri.Third == null || !tri.Third.Equals(record.GetValue(tri.First as DataField)))
						return -1;
				}
				else
					return 0;
			}

			return 0;
		}
	}

	/// <summary>
	/// Adds filtering to paging: the skip and the page count only rows that pass the adapter's
	/// FilterRecord, and rows that fail are passed over.
	/// </summary>
	public class FilterableRecordsCollection : PageableRecordsCollection
	{
		int currentIndex = 0;

		public FilterableRecordsCollection(DataSourceAdapter adapter)
			: base(adapter)
		{
		}

		/// <summary>
		/// Example: a filter matching source rows 1, 4, 6 and 9, with StartRowIndex 1 and
		/// MaximumRows 2. The skip reads rows 0 and 1, counting only row 1, then rows 4 and 6 are
		/// returned, and the next call stops at the limit because 3 - 1 &gt;= 2.
		/// </summary>
		public override DataRecord GetNextRecord(DataRecord record)
		{
			System.Collections.IEnumerator enumerator = GetOriginalEnumerator();
			if (enumerator == null)
				return null;

			if (record == null)
			{
				enumerator.Reset();

				// Every pass starts counting from StartRowIndex, also when it is zero.
				currentIndex = SelectArguments.StartRowIndex;
				if (SelectArguments.StartRowIndex > 0)
				{
					int beforeCount = currentIndex;
					// Unlike the pageable base, this skip also runs when MaximumRows is 0.
					while (beforeCount > 0 && enumerator.MoveNext())
					{
						if (OwnerAdapter.FilterRecord == null ||
							OwnerAdapter.FilterRecord.CompareTo(Current = new DataRecord(this, enumerator.Current)) == 0)
							beforeCount--;
					}
				}
			}
			else if (Current != record)
				return null;

            if (SelectArguments.MaximumRows > 0 && currentIndex - SelectArguments.StartRowIndex >= SelectArguments.MaximumRows)
				return null;

			if (enumerator.MoveNext())
			{
				bool bFound = true;
				while (bFound)
				{
					Current = new DataRecord(this, enumerator.Current);
					if (OwnerAdapter.FilterRecord == null || OwnerAdapter.FilterRecord.CompareTo(Current) == 0)
						break;
					else
						bFound = enumerator.MoveNext();
				}

				if (bFound)
				{
					currentIndex++;
					return Current;
				}
			}

			return null;
		}
	}

	/// <summary>
	/// It's being used to represent a sorted data column. 
	/// The column information describe the column name and sort direction.
	/// </summary>
	public class SortedRecord
	{
		private string _fieldName;
		private SortDirection _sortDirection;

		public SortedRecord(string fieldName, SortDirection sortDirection)
		{
			_fieldName = fieldName;
			_sortDirection = sortDirection;
		}

		public string FieldName
		{
			get { return _fieldName; }
			set { _fieldName = value; }
		}

		public SortDirection SortDirection
		{
			get { return _sortDirection; }
			set { _sortDirection = value; }
		}
	}

	/// <summary>
	/// Adds sorting: all source rows are read once into a sorted list, and paging and filtering
	/// then run over that list.
	/// </summary>
	public class SortableRecordsCollection : FilterableRecordsCollection
	{
		string _sortExpression;
		SortableRecordsList recordsList;
		SortedRecord[] _sortedRecords = null;
		/// <summary>
		/// This class's own counter; the base classes' counters are not used by this GetNextRecord.
		/// </summary>
		int currentIndex = 0;

		public SortableRecordsCollection(DataSourceAdapter adapter, string sortExpression)
			: base(adapter)
		{
			SortExpression = sortExpression;
		}

		private SortableRecordsList RecordsList
		{
			get { return recordsList; }
			set { recordsList = value; }
		}

		public string SortExpression
		{
			get { return _sortExpression; }
			set
			{
				_sortExpression = value;
				_sortedRecords = null;
				// Each select sets the sort expression, so the sorted list is loaded again from the
				// select's source.
				recordsList = null;

				if (!String.IsNullOrEmpty(_sortExpression))
				{
					string[] specs = _sortExpression.Split(',');

					_sortedRecords = new SortedRecord[specs.Length];
					for (int i = 0; i < specs.Length; i++)
					{
						string spec = specs[i].Trim();
						SortDirection direction = SortDirection.Ascending;

						// The match is case-sensitive and needs one space before "DESC". Spaces
						// around the commas are trimmed, so "A, B" sorts on "B".
						if (spec.EndsWith(" DESC"))
						{
							spec = spec.Substring(0, spec.Length - " DESC".Length);
							direction = SortDirection.Descending;
						}

						_sortedRecords[i] = new SortedRecord(spec, direction);
					}
				}
			}
		}

		public SortedRecord[] SortedRecords
		{
			get { return _sortedRecords; }
		}

		/// <summary>
		/// The list is built once and kept until SortExpression is set again, and its rows are
		/// reused on later passes.
		/// </summary>
		public override DataRecord GetNextRecord(DataRecord record)
		{
			if (RecordsList == null)
			{
				System.Collections.IEnumerator enumerator = GetOriginalEnumerator();
				if (enumerator == null)
					return null;

				RecordsList = new SortableRecordsList(this);

				// Some enumerators cannot be reset; those are read from their current position
				// instead of failing.
				try
				{
					enumerator.Reset();
				}
				catch (NotSupportedException)
				{
				}

				// Every row is loaded and sorted here; the filter is only applied while reading
				// below.
				while (enumerator.MoveNext())
					RecordsList.Add(new DataRecord(this, enumerator.Current));

				RecordsList.Sort();
			}

			// The sorted list is built once a select and reused, so RecordsList.GetEnumerator must
			// give back the same cursor on every call. If it returned a fresh enumerator, each
			// call here would start again at the first row.
			IEnumerator<DataRecord> sortedEnumerator = RecordsList.GetEnumerator();

			// Records come from the sorted list rather than being created on each call, so the
			// same DataRecord objects come back on every pass and keep the DataSourceIndex they
			// received on their first pass.
			if (record == null)
			{
				sortedEnumerator.Reset();

				currentIndex = SelectArguments.StartRowIndex;
				if (SelectArguments.StartRowIndex > 0)
				{
					int beforeCount = currentIndex;
					// As in the filterable base, only rows that pass the filter count toward
					// StartRowIndex.
					while (beforeCount > 0 && sortedEnumerator.MoveNext())
					{
						Current = sortedEnumerator.Current;
						if (OwnerAdapter.FilterRecord == null || OwnerAdapter.FilterRecord.CompareTo(Current) == 0)
							beforeCount--;
					}
				}
			}
			else if (Current != record)
				return null;

            if (SelectArguments.MaximumRows > 0 && currentIndex - SelectArguments.StartRowIndex >= SelectArguments.MaximumRows)
				return null;

			if (sortedEnumerator.MoveNext())
			{
				bool bFound = true;
				while (bFound)
				{
					Current = sortedEnumerator.Current;
					if (OwnerAdapter.FilterRecord == null || OwnerAdapter.FilterRecord.CompareTo(Current) == 0)
						break;
					else
						bFound = sortedEnumerator.MoveNext();
				}

				if (bFound)
				{
					currentIndex++;
					return Current;
				}
			}

			return null;
		}
	}
}
