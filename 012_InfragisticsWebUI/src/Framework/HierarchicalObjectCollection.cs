/*
 * Typed layer over ObjectCollection for tree items, where each item is a HierarchicalUIObject. New
 * items come from the owning HierarchicalDataBoundControlMain's CreateItem, and the collection
 * sets itself as each item's Owner once it is inserted. Add, Insert, Move and removal all go
 * through the base Internal* methods, so ids, child controls and the view-state journal stay in
 * step.
 */
using System;
using System.ComponentModel.Design;
using System.Xml.Serialization;
using Infragistics.Web.UI;
using System.Security.Permissions;
using System.Runtime.CompilerServices;
using Infragistics.Web.UI.Framework.DataStructures;
using Infragistics.Web.UI.Framework.Data;

namespace Infragistics.Web.UI.Framework
{
	public abstract class HierarchicalObjectCollection : ObjectCollection
	{
		protected HierarchicalObjectCollection()
		{
		}

		#region ObjectCollection overrides

		#region HierarchicalDataBoundControlMain
		protected internal virtual HierarchicalDataBoundControlMain HierarchicalDataBoundControlMain
		{
			// Null when ControlMain is not a HierarchicalDataBoundControlMain, in which case
			// CreateItem throws a NullReferenceException.
			get { return base.ControlMain as HierarchicalDataBoundControlMain; }
		}
		#endregion

		#region CreateCollectionObject
		protected internal override ICollectionObject CreateCollectionObject(string objectType)
		{
			return CreateItem();
		}
		#endregion

		#region Owner
		/// <summary>
		/// Hides the base Owner with a typed view; it is null when the owner is some other object.
		/// </summary>
		public new HierarchicalUIObject Owner{ get{ return base.Owner as HierarchicalUIObject; } }
		#endregion

		#region CreateItem
		protected internal HierarchicalUIObject CreateItem()
		{
			return this.HierarchicalDataBoundControlMain.CreateItem();
		}

		#endregion

		#region Add
		/// <summary>
		/// Appends via InternalAdd (index -1), so the item lands last and gets its position as its
		/// id.
		/// </summary>
		protected internal HierarchicalUIObject Add()
		{
			HierarchicalUIObject item = this.CreateItem();
			this.InternalAdd(item);
			return item;
		}

		#endregion

		#region Move
		/// <summary>
		/// The index counts positions after the item has been taken out, as in InternalMove.
		/// </summary>
		protected internal HierarchicalUIObject Move(HierarchicalUIObject item, int index)
		{
			this.InternalMove(item, index);
			return item;
		}

		#endregion

		#region Insert
		protected internal HierarchicalUIObject Insert(int index)
		{
			HierarchicalUIObject item = this.CreateItem();
			base.InternalInsert(index, item);
			return item;
		}

		#endregion

		#region new this[int]
		public HierarchicalUIObject this[int index]
		{
			get{ return (HierarchicalUIObject)this.List[index]; }
			set{ this.List[index] = value; }
		}
		#endregion //this[...]

		#region Remove
		/// <summary>
		/// IndexOf gives -1 for an item not in the collection, which makes the RemoveAt lookup fail
		/// with an out-of-range exception.
		/// </summary>
		public void Remove(HierarchicalUIObject item)
		{
			base.RemoveAt(this.IndexOf(item));
		}
		#endregion //Remove

		#region OnInsertComplete
		/// <summary>
		/// Runs at the end of InternalInsert, after ids are set, and gives the new item this
		/// collection as its Owner.
		/// </summary>
		protected override void OnInsertComplete(int index, object insertedItem)
		{
			base.OnInsertComplete(index, insertedItem);

			HierarchicalUIObject item = insertedItem as HierarchicalUIObject;
			if (null != item)
				item.Owner = this;
		}
		#endregion //OnInsertComplete

		#region new RemoveAt

		public new void RemoveAt(int index)
		{
			base.RemoveAt(index);
		}

		#endregion //RemoveAt
		#endregion //ObjectCollection overrides
		}
}
