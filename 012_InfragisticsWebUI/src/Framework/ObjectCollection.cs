/*
 * Base collection for UI items that keeps item view state, child controls and ids in step with
 * list changes. Insert, remove, move and clear go through Internal* methods that renumber ids and
 * attach or detach controls on the owner. Those methods also write each structural change to a
 * ViewStateJournal, so a postback can replay the changes before item states are restored by
 * position. InitializeReferences must supply the owner before control items are inserted, because
 * InternalInsert adds them to the owner's Controls.
 */
using System;
using System.Collections;
using System.ComponentModel.Design;
using System.Runtime.CompilerServices;
using System.Xml.Serialization;
using Infragistics.Web.UI;
using System.Security.Permissions;
using Infragistics.Web.UI.Framework.DataStructures;
using Infragistics.Web.UI.Framework.Data;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Collections.Generic;


namespace Infragistics.Web.UI.Framework
{
	public abstract class ObjectCollection : CollectionBase, IStateManager
	{
		/// <summary>
		/// Set only by TrackViewState. Inserts are journaled only while it is true, whereas clear,
		/// remove and move are always journaled.
		/// </summary>
		private bool _tracking;
        private object _owner;
        private System.Web.UI.WebControls.WebControl _controlMain;

		private ViewStateJournal _viewStateJournal;

		#region Protected Constructor
		protected ObjectCollection()
		{
		}
		#endregion
		protected internal abstract ICollectionObject CreateCollectionObject(string objectType);

		protected internal virtual void InitializeReferences(WebControl controlMain, object owner)
		{
			_controlMain = controlMain;
			_owner = owner;
		}

        protected object Owner
		{
			get { return _owner; }
			set { _owner = value; }
		}

		protected internal System.Web.UI.WebControls.WebControl ControlMain 
		{
			get
			{ 
				return _controlMain; 
			}
			set
			{ 
				_controlMain = value; 
			}
		}

		/// <summary>
		/// Created on first use; SaveViewState always reads it, so it always exists after a save.
		/// </summary>
		protected ViewStateJournal ViewStateJournal
		{
			get
			{
				if (_viewStateJournal == null)
				{
					_viewStateJournal = new ViewStateJournal();
				}
				return _viewStateJournal;
			}
		}

		protected bool HasViewStateJournal
		{
			get
			{
				return _viewStateJournal != null;
			}
		}

		#region SetDirty
		public virtual void SetDirty()
		{
			foreach (ICollectionObject item in this.List)
			{
				item.SetDirty();
			}
		}
		#endregion //SetDirty

		#region IsReadOnly

		public virtual bool IsReadOnly
		{
			get { return false; }
		}

		#endregion //IsReadOnly

		#region GetItem
		protected internal virtual ICollectionObject GetItem(int index)
		{
			return (ICollectionObject)this.InnerList[index];
		}
		#endregion //GetItem

		#region IndexOf
		/// <summary>
		/// Linear search over all items; returns -1 when the item is absent.
		/// </summary>
		public virtual int IndexOf(ICollectionObject webObject)
		{
			return this.InnerList.IndexOf(webObject, 0, this.InnerList.Count);
		}
		#endregion //IndexOf
		
		#region Contains
		public bool Contains(ICollectionObject value)
		{
			return InnerList.Contains(value);
		}
		#endregion //Contains

		#region Insert

		/// <summary>
		/// An index of -1 tells InternalInsert to append.
		/// </summary>
		protected int InternalAdd(ICollectionObject webObject)
		{
			return InternalInsert(-1, webObject);
		}

		/// <summary>
		/// Null throws. The item starts tracking view state if the collection already tracks, so
		/// changes made to it later are saved. With -1 the item is appended and its index becomes
		/// the last position, for example 3 in a list that held 3 items. An explicit index inserts
		/// and then renumbers every item. Control items get their position as ID and go into the
		/// owner's Controls at that index. Templated UIObjects get their template container ID from
		/// FullAddress.
		/// </summary>
		protected internal virtual int InternalInsert(int index, ICollectionObject collectionObject)
		{
			bool relayout = false;
			if (collectionObject == null)
			{
				throw new ArgumentNullException("ArgumentNullException");
			}
			this.OnInsert(index, collectionObject);

			//make sure the child control tracks view state if the parent does
			if (((IStateManager)this).IsTrackingViewState)
			{
				((IStateManager)collectionObject).TrackViewState();
			}

			// Support Insertion instead of just Addition
			if (index == -1)
			{
				this.InnerList.Add(collectionObject);
			    index = this.InnerList.Count - 1;
			}
			else
			{
			    relayout = true;
			    this.InnerList.Insert(index, collectionObject);
			}

			collectionObject.OnAddedToCollection(this);

            Control control = collectionObject as Control;

            if (null != control)
            {
                if (relayout)
                {
                    ReCreateIds();
                }
                else
                {
                    ((CollectionControlObject)collectionObject).SetID(index.ToString());
                }

                ((Control)this._owner).Controls.AddAt(index, control);
            }
            else
            {
                UIObject uiobject = collectionObject as UIObject;
                if (null != uiobject)
                {
                    if (relayout)
                    {
                        ReCreateIds();
                    }
                    else
                    {
                        if (uiobject.HasTemplate)
                        {
                            uiobject.TemplateContainer.ID = uiobject.FullAddress;
                        }
                    }
                }
            }

			this.OnInsertComplete(index, collectionObject);
			// Records an insert ("t") at the final index so the journal can replay it on the next
			// request.
			if (this._tracking)
			{
				this.ViewStateJournal.AddRecord(index, "t", collectionObject);
			}

			return index;
		}
		#endregion //Insert

		#region ReCreateIds
		/// <summary>
		/// Renumbers by position. Control items get ID equal to their index, and their template
		/// container becomes "tmpl" plus FullAddress. For plain UIObjects only the template
		/// container ID is reset. For example, after removing the first of three control items, the
		/// remaining two get IDs "0" and "1".
		/// </summary>
		private void ReCreateIds()
		{
			for (int i = 0; i < Count; i++)
			{
                CollectionControlObject ctlObj = GetItem(i) as CollectionControlObject;

				if (ctlObj != null)
				{
                    if (ctlObj.HasTemplate)
                    {
                        ctlObj.TemplateContainer.ID = "tmpl"+ctlObj.FullAddress; 
                    }

					// Use a more appropriate method which will handle ids that are not valid. We add the tmpl prefix for templates
					// as templates were required to be contained in certain controls so we had to add a unique prefix to ensure their
					// id were unique and also did not collide with the main items.
					ctlObj.SetID(i.ToString());
				}
                else
                {
                    UIObject uiObject = GetItem(i) as UIObject;
                    if (uiObject != null)
                    {
                        if (uiObject.HasTemplate)
                        {
                            uiObject.TemplateContainer.ID = uiObject.FullAddress;
                        }
                    }
                }
			}
		}
		#endregion //ReCreateIds

		#region Clear

		/// <summary>
		/// Removes every child control of the owner, not just those belonging to the items.
		/// </summary>
		public void Clear()
		{
			this.InternalClear();
            Control owner = this.Owner as Control;
            if (null != owner)
            {
                owner.Controls.Clear();

            }
		}

		/// <summary>
		/// List.Clear runs OnClear first, so templates are cleared before the items are dropped.
		/// The "c" record with index -1 is written whether or not tracking has started.
		/// </summary>
		protected void InternalClear()
		{
			List.Clear();
			this.ViewStateJournal.AddRecord(-1, "c", null);
		}
		#endregion //Clear

		#region OnClear
		protected override void OnClear()
		{
			foreach (object o in this)
			{
				if (o is UIObject)
				{
					((UIObject)o).ClearTemplate();
				}
				else if (o is ControlObject)
				{
					((ControlObject)o).ClearTemplate();
				}
			}

			base.OnClear();
		}
		#endregion //OnClear

        #region OnRemove
        protected override void OnRemove(int index, object value)
        {
            base.OnRemove(index, value);
        }
        #endregion //OnRemove

        #region Removal
        /// <summary>
        /// The item is notified before it is removed, and its index is read before removal so the
        /// "r" record names its old position. A control item is detached from its parent, and the
        /// survivors are renumbered afterwards.
        /// </summary>
        protected void InternalRemove(ICollectionObject collectionObject)
		{
			collectionObject.OnRemovedFromCollection(this);

			int index = List.IndexOf(collectionObject);
			List.Remove(collectionObject);
			this.ViewStateJournal.AddRecord(index, "r", null);

            ControlObject ctlObj = collectionObject as ControlObject;
            if (null != ctlObj)
            {
                if (ctlObj.HasTemplate)
                {
                    ctlObj.ClearTemplate();
                }
                ctlObj.Parent.Controls.Remove(ctlObj);
            }
            else
            {
                UIObject uiObj = collectionObject as UIObject;
                if (uiObj != null)
                {
                    if (uiObj.HasTemplate)
                        uiObj.ClearTemplate();
                }
            }
			ReCreateIds();
		}
		#endregion //Removal

		#region InternalMove
		/// <summary>
		/// newIndex counts positions after the item has been removed. For example, moving the first
		/// of [A,B,C] to 2 gives [B,C] after the removal and then [B,C,A].
		/// </summary>
		protected void InternalMove(ICollectionObject collectionObject, int newIndex)
		{
			int oldIndex = List.IndexOf(collectionObject);
			List.Remove(collectionObject);
			List.Insert(newIndex, collectionObject);
			this.ViewStateJournal.AddMoveRecord(oldIndex, newIndex);
			ReCreateIds();
		}

		internal void InternalMove(int oldIndex, int newIndex)
		{
			this.InternalMove(this.GetItem(oldIndex), newIndex);
		}
		#endregion //InternalMove

		#region RemoveAt
		protected void InternalRemove(int index)
		{
            ICollectionObject webObject = (ICollectionObject)List[index];
			this.InternalRemove(webObject);
		}

		public void RemoveAt(int index)
		{
			this.InternalRemove(index);
		}

        /// <summary>
        /// CollectionBase calls this for operations made through List, so null is rejected there;
        /// InternalInsert checks for null itself because it writes to InnerList.
        /// </summary>
        protected override void OnValidate(object value)
        {
            if (value == null)
            {
                throw new ArgumentNullException("value");
            }
        }

		#endregion //RemoveAt

		#region IStateManager Members

		// track statemanaged members only.  Typically this will be the inner collection members and
		// possibly the collection's collection, metadata and editorinfo properties, if an object is created for them.
		void IStateManager.LoadViewState(object savedState)
		{
			// The state is a Pair of journal string and a list of (index, state) Pairs. The
			// journal is replayed first so the collection has the saved item order before the
			// states are applied by index. An index outside the current count throws, and entries
			// that do not have this shape are skipped.
			Pair stateContainer = savedState as Pair;
			if (stateContainer == null) return;
			
			object journal = stateContainer.First;
			ArrayList itemStates = (ArrayList)stateContainer.Second;
			if (journal != null)
			{
				ViewStateJournal.LoadJournalState(this, journal as string);
			}

			int count = itemStates.Count;
			if (count == 0)
				return;

			for (int i = 0; i < count; i++)
			{
                stateContainer = itemStates[i] as Pair;
                if (null != stateContainer &&
                    null != stateContainer.Second &&
                    stateContainer.First is int)
                {
                    // these should have been loaded in order so this shouldn't be necessary
                    // and, in fact, assuming we make no adds/delete/moves, it should be unnecessary
                    // as the items are in the same order as saved.
				    int index =(int)stateContainer.First;

                    if (index >= 0 && index < this.Count)
                        ((IStateManager)List[index]).LoadViewState(stateContainer.Second);
                    else
                        throw new System.InvalidOperationException("LoadViewState_Exception");
                }
			}
		}

		/// <summary>
		/// Every item is marked dirty so its full state is written. Only items with non-null state
		/// get an (index, state) entry, and the method returns null when there is neither journal
		/// state nor any item state.
		/// </summary>
		object IStateManager.SaveViewState()
		{
			int count = List.Count;
			ArrayList list = new ArrayList(count);
			object journalState = ViewStateJournal.SaveJournalState();
			for (int i = 0; i < count; i++)
			{
				// in theory we could avoid setting the object dirty, but eh, for simplicity.
				ICollectionObject item = InnerList[i] as ICollectionObject;
				item.SetDirty();
				object itemState = ((IStateManager)item).SaveViewState();
				if (itemState != null)
				{
					list.Add(new Pair(i, itemState));
				}
			}
			if (journalState != null || list.Count > 0)
			{
				return new Pair(journalState, list);
			}

			return null;
		}

		/// <summary>
		/// Items inserted after this call start tracking in InternalInsert, because it checks this
		/// flag.
		/// </summary>
		void IStateManager.TrackViewState()
		{
			_tracking = true;
			foreach (IStateManager item in List)
			{
				item.TrackViewState();
			}
		}

		bool IStateManager.IsTrackingViewState
		{
			get { return _tracking; }
		}
		#endregion
	}
}
