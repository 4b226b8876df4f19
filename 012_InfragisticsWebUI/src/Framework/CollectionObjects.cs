#region using directives

using System;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;

#endregion

namespace Infragistics.Web.UI.Framework
{
	#region ICollectionObject

	/// <summary>
	/// An item of an ObjectCollection: it keeps state and is told when it joins or leaves the
	/// collection.
	/// </summary>
	public interface ICollectionObject : IStateManager
	{
		void SetDirty();
		void OnAddedToCollection(ObjectCollection collection);
		void OnRemovedFromCollection(ObjectCollection collection);
	}

	#endregion // ICollectionObject

	#region UIObject

	/// <summary>
	/// A state-managed item that is not a control. Its template, if any, is instantiated into a
	/// container added to the owning control's template container.
	/// </summary>
	public abstract class UIObject : ObjectBase, ICollectionObject
	{
		private ObjectCollection _collection;
		private ITemplate _template;
		private Control _templateContainer;

		protected UIObject()
			: base(true)
		{
		}

		/// <summary>
		/// The collection that holds this item, or null.
		/// </summary>
		[Browsable(false)]
		public ObjectCollection Collection
		{
			get { return _collection; }
		}

		/// <summary>
		/// The position in the collection, or -1.
		/// </summary>
		[Browsable(false)]
		public virtual int Index
		{
			get { return _collection == null ? -1 : _collection.IndexOf(this); }
		}

		/// <summary>
		/// The item's address among its collection: its index.
		/// </summary>
		[Browsable(false)]
		public virtual string FullAddress
		{
			get { return Index.ToString(System.Globalization.CultureInfo.InvariantCulture); }
		}

		[Browsable(false)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[TemplateInstance(TemplateInstance.Single)]
		public virtual ITemplate Template
		{
			get { return _template; }
			set { _template = value; }
		}

		[Browsable(false)]
		public bool HasTemplate
		{
			get { return _templateContainer != null; }
		}

		[Browsable(false)]
		public Control TemplateContainer
		{
			get { return _templateContainer; }
		}

		/// <summary>
		/// Instantiates the template once, into a container named after the item's address.
		/// </summary>
		public virtual void EnsureTemplate()
		{
			if (_template == null || _templateContainer != null)
				return;

			_templateContainer = new Control();
			_templateContainer.ID = FullAddress;
			_template.InstantiateIn(_templateContainer);

			IControlMain main = _collection == null ? null : _collection.ControlMain as IControlMain;
			if (main != null)
				main.TemplateContainerControl.Controls.Add(_templateContainer);
		}

		public virtual void ClearTemplate()
		{
			if (_templateContainer == null)
				return;

			if (_templateContainer.Parent != null)
				_templateContainer.Parent.Controls.Remove(_templateContainer);
			_templateContainer = null;
		}

		void ICollectionObject.OnAddedToCollection(ObjectCollection collection)
		{
			_collection = collection;
		}

		void ICollectionObject.OnRemovedFromCollection(ObjectCollection collection)
		{
			if (_collection == collection)
				_collection = null;
		}
	}

	#endregion // UIObject

	#region CollectionUIObject

	/// <summary>
	/// An item of a data-bound control's collection.
	/// </summary>
	public abstract class CollectionUIObject : UIObject, Infragistics.Web.UI.Framework.Data.Common.IDataObject
	{
		protected CollectionUIObject()
		{
		}
	}

	#endregion // CollectionUIObject

	#region HierarchicalUIObject

	/// <summary>
	/// An item of a hierarchical collection. Its level is one more than that of the item that owns
	/// its collection, and its address is the owner's address, a '.', and its index.
	/// </summary>
	public abstract class HierarchicalUIObject : CollectionUIObject, Infragistics.Web.UI.Framework.Data.Common.IHierarchicalDataObject
	{
		private const string DataPathID = "dp";
		private const string PopulatedID = "pop";

		private HierarchicalObjectCollection _owner;

		protected HierarchicalUIObject()
		{
		}

		[Browsable(false)]
		public HierarchicalObjectCollection Owner
		{
			get { return _owner; }
			set { _owner = value; }
		}

		/// <summary>
		/// The item that owns the collection this item is in, or null at the root.
		/// </summary>
		[Browsable(false)]
		public HierarchicalUIObject Parent
		{
			get { return _owner == null ? null : _owner.Owner; }
		}

		[Browsable(false)]
		public virtual int Level
		{
			get { return Parent == null ? 0 : Parent.Level + 1; }
		}

		public override string FullAddress
		{
			get
			{
				HierarchicalUIObject parent = Parent;
				return parent == null ? base.FullAddress : parent.FullAddress + "." + base.FullAddress;
			}
		}

		[Browsable(false)]
		public virtual string DataPath
		{
			get { return GetValue(DataPathID, string.Empty); }
			set { SetValue(DataPathID, value); }
		}

		[Browsable(false)]
		public virtual bool Populated
		{
			get { return GetValue(PopulatedID, false); }
			set { SetValue(PopulatedID, value); }
		}
	}

	#endregion // HierarchicalUIObject

	#region ControlObject

	/// <summary>
	/// An item of a collection that is itself a web control.
	/// </summary>
	public abstract class ControlObject : WebControl, ICollectionObject
	{
		private ObjectCollection _collection;
		private Control _templateContainer;
		private ITemplate _template;

		protected ControlObject()
		{
		}

		[Browsable(false)]
		public ObjectCollection Collection
		{
			get { return _collection; }
		}

		[Browsable(false)]
		public virtual int Index
		{
			get { return _collection == null ? -1 : _collection.IndexOf(this); }
		}

		[Browsable(false)]
		public virtual string FullAddress
		{
			get { return Index.ToString(System.Globalization.CultureInfo.InvariantCulture); }
		}

		[Browsable(false)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[TemplateInstance(TemplateInstance.Single)]
		public virtual ITemplate Template
		{
			get { return _template; }
			set { _template = value; }
		}

		[Browsable(false)]
		public bool HasTemplate
		{
			get { return _templateContainer != null; }
		}

		[Browsable(false)]
		public Control TemplateContainer
		{
			get { return _templateContainer; }
		}

		/// <summary>
		/// Instantiates the template once, into a container among this control's children.
		/// </summary>
		public virtual void EnsureTemplate()
		{
			if (_template == null || _templateContainer != null)
				return;

			_templateContainer = new Control();
			_templateContainer.ID = "tmpl" + FullAddress;
			_template.InstantiateIn(_templateContainer);
			Controls.Add(_templateContainer);
		}

		public virtual void ClearTemplate()
		{
			if (_templateContainer == null)
				return;

			if (_templateContainer.Parent != null)
				_templateContainer.Parent.Controls.Remove(_templateContainer);
			_templateContainer = null;
		}

		public virtual void SetDirty()
		{
			ViewState.SetDirty(true);
		}

		void ICollectionObject.OnAddedToCollection(ObjectCollection collection)
		{
			_collection = collection;
		}

		void ICollectionObject.OnRemovedFromCollection(ObjectCollection collection)
		{
			if (_collection == collection)
				_collection = null;
		}

		bool IStateManager.IsTrackingViewState
		{
			get { return IsTrackingViewState; }
		}

		void IStateManager.TrackViewState()
		{
			TrackViewState();
		}

		object IStateManager.SaveViewState()
		{
			return SaveViewState();
		}

		void IStateManager.LoadViewState(object state)
		{
			LoadViewState(state);
		}
	}

	#endregion // ControlObject

	#region CollectionControlObject

	/// <summary>
	/// A control item whose own properties are kept by number, in a store of PropCount slots that
	/// is saved with the control's view state.
	/// </summary>
	public abstract class CollectionControlObject : ControlObject
	{
		private object[] _props;

		protected CollectionControlObject()
		{
		}

		/// <summary>
		/// The number of numbered properties the object keeps.
		/// </summary>
		protected virtual int PropCount
		{
			get { return 0; }
		}

		protected T GetValue<T>(int id, T defaultValue)
		{
			if (_props == null || id >= _props.Length || _props[id] == null)
				return defaultValue;

			return (T)_props[id];
		}

		protected void SetValue(int id, object value)
		{
			if (_props == null)
				_props = new object[PropCount];

			_props[id] = value;
			if (IsTrackingViewState)
				ViewState.SetDirty(true);
		}

		/// <summary>
		/// Sets the control's ID from its position in the collection.
		/// </summary>
		public virtual void SetID(string id)
		{
			this.ID = id;
		}

		protected override object SaveViewState()
		{
			object baseState = base.SaveViewState();
			if (baseState == null && _props == null)
				return null;

			return new Pair(baseState, _props == null ? null : _props.Clone());
		}

		protected override void LoadViewState(object savedState)
		{
			Pair state = savedState as Pair;
			if (state == null)
			{
				base.LoadViewState(savedState);
				return;
			}

			base.LoadViewState(state.First);
			if (state.Second != null)
				_props = (object[])((object[])state.Second).Clone();
		}
	}

	#endregion // CollectionControlObject

	#region ContentOverflow

	/// <summary>
	/// How content that does not fit is shown. Each name but Visible is written as the CSS
	/// overflow value.
	/// </summary>
	public enum ContentOverflow
	{
		Visible = 0,
		Hidden,
		Scroll,
		Auto
	}

	#endregion // ContentOverflow
}
