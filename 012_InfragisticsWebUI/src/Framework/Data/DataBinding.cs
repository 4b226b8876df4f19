#region using directives

using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.Web.UI.Framework;

#endregion

namespace Infragistics.Web.UI.Framework.Data
{
	#region IDataBoundControl

	/// <summary>
	/// What a data binding manager asks of the data-bound control it serves.
	/// </summary>
	public interface IDataBoundControl
	{
		void ClearDataItems();
		DataSourceSelectArguments CreateDataSourceSelectArguments();
	}

	#endregion // IDataBoundControl

	#region DataBinding

	/// <summary>
	/// Binds data items into objects: each mapping names a property of the object and the data
	/// field whose value it takes. A binding applies to the data member (node type) and depth it
	/// names; a depth of -1 means any depth.
	/// </summary>
	public class DataBinding : IDataBinding, IDataSourceViewSchemaAccessor
	{
		private string _dataMember = string.Empty;
		private int _depth = -1;
		private object _dataSourceViewSchema;
		private Dictionary<string, string> _fields = new Dictionary<string, string>();
		private PropertyDescriptorCollection _itemProperties;

		public DataBinding()
		{
		}

		[DefaultValue("")]
		[NotifyParentProperty(true)]
		public virtual string DataMember
		{
			get { return _dataMember; }
			set { _dataMember = value == null ? string.Empty : value; }
		}

		[DefaultValue(-1)]
		[NotifyParentProperty(true)]
		public virtual int Depth
		{
			get { return _depth; }
			set { _depth = value; }
		}

		/// <summary>
		/// Maps the object's property to a data field. An empty field name removes the mapping.
		/// </summary>
		protected void SetField(string propertyName, string dataField)
		{
			if (string.IsNullOrEmpty(dataField))
				_fields.Remove(propertyName);
			else
				_fields[propertyName] = dataField;
		}

		protected string GetField(string propertyName)
		{
			string dataField;
			return _fields.TryGetValue(propertyName, out dataField) ? dataField : string.Empty;
		}

		#region IDataBinding

		protected virtual void PreBind(PropertyDescriptorCollection properties)
		{
			_itemProperties = properties;
		}

		/// <summary>
		/// Copies each mapped field of the item into the object's property, converting the value
		/// to the property's type where it differs.
		/// </summary>
		protected virtual void BindValue(IDataObject dataObject, object dataItem)
		{
			if (dataObject == null || dataItem == null)
				return;

			// An item that describes itself (a data row view, an XML node) gives descriptors of its
			// own, which may read only that item.
			PropertyDescriptorCollection itemProperties = _itemProperties == null || dataItem is ICustomTypeDescriptor ? TypeDescriptor.GetProperties(dataItem) : _itemProperties;
			PropertyDescriptorCollection objectProperties = TypeDescriptor.GetProperties(dataObject);
			foreach (KeyValuePair<string, string> field in _fields)
			{
				PropertyDescriptor target = objectProperties[field.Key];
				PropertyDescriptor source = itemProperties[field.Value];
				if (target == null || source == null)
					throw new InvalidOperationException(string.Format("The field '{0}' cannot be bound to '{1}'.", field.Value, field.Key));

				object value = source.GetValue(dataItem);
				if (value == DBNull.Value)
					value = null;
				if (value != null && !target.PropertyType.IsInstanceOfType(value))
				{
					if (target.PropertyType == typeof(string))
						value = Convert.ToString(value, System.Globalization.CultureInfo.CurrentCulture);
					else
						value = target.Converter.ConvertFrom(null, System.Globalization.CultureInfo.InvariantCulture, value);
				}
				target.SetValue(dataObject, value);
			}
		}

		protected virtual bool ShouldBindToNextLevel(IHierarchicalDataObject dataObject, IHierarchyData hierarchyData)
		{
			return true;
		}

		void IDataBinding.PreBind(PropertyDescriptorCollection properties)
		{
			PreBind(properties);
		}

		void IDataBinding.BindValue(IDataObject dataObject, object dataItem)
		{
			BindValue(dataObject, dataItem);
		}

		bool IDataBinding.ShouldBindToNextLevel(IHierarchicalDataObject dataObject, IHierarchyData hierarchyData)
		{
			return ShouldBindToNextLevel(dataObject, hierarchyData);
		}

		#endregion // IDataBinding

		#region IDataSourceViewSchemaAccessor

		object IDataSourceViewSchemaAccessor.DataSourceViewSchema
		{
			get { return _dataSourceViewSchema; }
			set { _dataSourceViewSchema = value; }
		}

		#endregion // IDataSourceViewSchemaAccessor

		public override string ToString()
		{
			return DataMember;
		}
	}

	#endregion // DataBinding

	#region DataBindingCollection

	/// <summary>
	/// The bindings of a data-bound control.
	/// </summary>
	public class DataBindingCollection : System.Collections.ObjectModel.Collection<DataBinding>
	{
		public DataBindingCollection()
		{
		}
	}

	#endregion // DataBindingCollection

	#region DataBindingManager

	/// <summary>
	/// Joins a data-bound control to its data bots: it holds the bindings, makes the collections
	/// and objects that items are bound into, and is told of each bound item.
	/// </summary>
	public abstract class DataBindingManager
	{
		private WebControl _control;
		private DataBindingCollection _dataBindings;
		private DataBinding _defaultBinding;
		private int _maxDataBindDepth = -1;

		protected DataBindingManager(WebControl control)
		{
			_control = control;
		}

		public WebControl Control
		{
			get { return _control; }
		}

		public DataBindingCollection DataBindings
		{
			get
			{
				if (_dataBindings == null)
					_dataBindings = new DataBindingCollection();
				return _dataBindings;
			}
		}

		/// <summary>
		/// -1 binds every level.
		/// </summary>
		public int MaxDataBindDepth
		{
			get { return _maxDataBindDepth; }
			set { _maxDataBindDepth = value; }
		}

		public virtual bool DesignMode
		{
			get { return _control != null && _control.Site != null && _control.Site.DesignMode; }
		}

		/// <summary>
		/// The object whose children are bound first in a hierarchy; null for flat controls.
		/// </summary>
		public virtual IHierarchicalDataObject RootWebObject
		{
			get { return null; }
		}

		/// <summary>
		/// The binding used where no other applies: the one set here, else a binding with no
		/// mappings.
		/// </summary>
		public virtual DataBinding GetDefaultBinding()
		{
			if (_defaultBinding == null)
				_defaultBinding = CreateDefaultBinding();
			return _defaultBinding;
		}

		protected virtual DataBinding CreateDefaultBinding()
		{
			return new DataBinding();
		}

		public virtual DataSourceSelectArguments CreateDataSourceSelectArguments()
		{
			IDataBoundControl dataBoundControl = _control as IDataBoundControl;
			return dataBoundControl == null ? new DataSourceSelectArguments() : dataBoundControl.CreateDataSourceSelectArguments();
		}

		/// <summary>
		/// Gives the collection that the children of parent (or the top-level items, for null)
		/// are added to.
		/// </summary>
		public abstract IList CreateCollection(IHierarchicalDataObject parent);

		/// <summary>
		/// Makes a new object in collection for an item to be bound into.
		/// </summary>
		public abstract IDataObject CreateWebObject(IList collection);

		public event EventHandler ItemBound;

		public virtual void OnItemBound(IDataObject dataObject)
		{
			if (ItemBound != null)
				ItemBound(dataObject, EventArgs.Empty);
		}
	}

	#endregion // DataBindingManager

	#region FlatDataBindingManager

	/// <summary>
	/// The data binding manager of a flat control: records are bound with the binding it is given
	/// into items that the control creates and adds to its items collection.
	/// </summary>
	public class FlatDataBindingManager : DataBindingManager
	{
		private DataBinding _binding;

		public FlatDataBindingManager(FlatDataBoundControl control, DataBinding binding)
			: base(control)
		{
			_binding = binding;
		}

		protected override DataBinding CreateDefaultBinding()
		{
			return _binding;
		}

		public override IList CreateCollection(IHierarchicalDataObject parent)
		{
			return ((FlatDataBoundControl)Control).CreateItemsCollection(parent as CollectionUIObject);
		}

		public override IDataObject CreateWebObject(IList collection)
		{
			CollectionUIObject item = ((FlatDataBoundControl)Control).CreateItem();
			((ObjectCollection)collection).InternalInsert(-1, item);
			return item;
		}
	}

	#endregion // FlatDataBindingManager

	#region SortableRecordsList

	/// <summary>
	/// The records of a SortableRecordsCollection, sorted stably by the collection's sort fields.
	/// GetEnumerator gives the same cursor every time, so a walk can be taken up where it stopped.
	/// </summary>
	public class SortableRecordsList
	{
		private SortableRecordsCollection _owner;
		private List<DataRecord> _records = new List<DataRecord>();
		private Cursor _cursor;

		public SortableRecordsList(SortableRecordsCollection owner)
		{
			_owner = owner;
		}

		public SortableRecordsCollection Owner
		{
			get { return _owner; }
		}

		public int Count
		{
			get { return _records.Count; }
		}

		public void Add(DataRecord record)
		{
			_records.Add(record);
		}

		/// <summary>
		/// Sorts by DataRecord.CompareTo; records that compare equal keep their order.
		/// </summary>
		public void Sort()
		{
			DataRecord[] items = _records.ToArray();
			int[] keys = new int[items.Length];
			for (int i = 0; i < keys.Length; i++)
				keys[i] = i;

			Array.Sort(keys, delegate(int a, int b)
			{
				int result = items[a].CompareTo(items[b]);
				return result != 0 ? result : a.CompareTo(b);
			});

			_records.Clear();
			foreach (int key in keys)
				_records.Add(items[key]);
		}

		public IEnumerator<DataRecord> GetEnumerator()
		{
			if (_cursor == null)
				_cursor = new Cursor(this);
			return _cursor;
		}

		private sealed class Cursor : IEnumerator<DataRecord>
		{
			private SortableRecordsList _list;
			private int _index = -1;

			public Cursor(SortableRecordsList list)
			{
				_list = list;
			}

			public DataRecord Current
			{
				get { return _index >= 0 && _index < _list._records.Count ? _list._records[_index] : null; }
			}

			object IEnumerator.Current
			{
				get { return Current; }
			}

			public bool MoveNext()
			{
				if (_index < _list._records.Count)
					_index++;
				return _index < _list._records.Count;
			}

			public void Reset()
			{
				_index = -1;
			}

			public void Dispose()
			{
			}
		}
	}

	#endregion // SortableRecordsList
}
