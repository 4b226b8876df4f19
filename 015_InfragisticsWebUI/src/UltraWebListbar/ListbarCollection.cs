using System.Collections;
using System.Web.UI;

namespace Infragistics.WebUI.UltraWebListbar
{
	/// <summary>
	/// Base of the listbar's groups and items. Its state holds every member's state, so the
	/// members are built again from it on the next request.
	/// </summary>
	public abstract class ListbarCollection<T> : CollectionBase, IStateManager where T : class, IStateManager, new()
	{
		private bool isTrackingViewState;

		internal ListbarCollection()
		{
		}

		/// <summary>
		/// Gets the member at the given position.
		/// </summary>
		public T this[int index]
		{
			get { return (T)this.List[index]; }
		}

		/// <summary>
		/// Adds a member at the end and returns its position.
		/// </summary>
		public int Add(T value)
		{
			return this.List.Add(value);
		}

		/// <summary>
		/// Gets the position of a member, or -1 when it is not in the collection.
		/// </summary>
		public int IndexOf(T value)
		{
			return this.List.IndexOf(value);
		}

		/// <summary>
		/// Tells a member that it was added to this collection, or that it left it.
		/// </summary>
		internal abstract void SetOwner(T value, bool added);

		protected override void OnInsertComplete(int index, object value)
		{
			this.SetOwner((T)value, true);
			if (this.isTrackingViewState)
				((IStateManager)value).TrackViewState();
		}

		protected override void OnRemoveComplete(int index, object value)
		{
			this.SetOwner((T)value, false);
		}

		protected override void OnClear()
		{
			foreach (T value in this.InnerList)
				this.SetOwner(value, false);
		}

		bool IStateManager.IsTrackingViewState
		{
			get { return this.isTrackingViewState; }
		}

		void IStateManager.LoadViewState(object savedState)
		{
			object[] states = savedState as object[];
			if (states == null)
				return;
			this.Clear();
			foreach (object state in states)
			{
				T value = new T();
				this.Add(value);
				value.LoadViewState(state);
			}
		}

		object IStateManager.SaveViewState()
		{
			object[] states = new object[this.Count];
			for (int i = 0; i < states.Length; i++)
				states[i] = this[i].SaveViewState();
			return states;
		}

		void IStateManager.TrackViewState()
		{
			this.isTrackingViewState = true;
			foreach (T value in this.InnerList)
				value.TrackViewState();
		}
	}
}
