#region using directives

using System;
using System.Collections;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Web.UI;

#endregion

namespace Infragistics.Web.UI.Framework
{
	/// <summary>
	/// Base of the framework's state-managed objects. Properties are kept by id; those set while
	/// tracking view state are saved. SaveClientState gives the values sent to the client: the set
	/// properties, then the client-only ones written by SaveClientProperties.
	/// </summary>
	public abstract class ObjectBase : IStateManager
	{
		private bool _isDataPossible;
		private bool _tracking;
		private HybridDictionary _props;
		private HybridDictionary _dirty;
		private IDictionary _clientState;

		protected ObjectBase(bool isDataPossible)
		{
			_isDataPossible = isDataPossible;
		}

		/// <summary>
		/// Whether the object can hold property values at all.
		/// </summary>
		[Browsable(false)]
		public bool IsDataPossible
		{
			get { return _isDataPossible; }
		}

		/// <summary>
		/// True while no property is set.
		/// </summary>
		[Browsable(false)]
		public virtual bool IsEmpty
		{
			get { return _props == null || _props.Count == 0; }
		}

		#region Property store

		protected T GetValue<T>(string id, T defaultValue)
		{
			if (_props == null)
				return defaultValue;

			object value = _props[id];
			return value == null ? defaultValue : (T)value;
		}

		/// <summary>
		/// Setting null removes the value, so the property reads its default again.
		/// </summary>
		protected void SetValue(string id, object value)
		{
			if (!_isDataPossible)
				return;

			if (_props == null)
				_props = new HybridDictionary();

			if (value == null)
				_props.Remove(id);
			else
				_props[id] = value;

			if (_tracking)
				MarkDirty(id);
		}

		/// <summary>
		/// Removes every property value.
		/// </summary>
		protected void ClearValues()
		{
			if (_props == null)
				return;

			foreach (object id in _props.Keys)
			{
				if (_tracking)
					MarkDirty(id);
			}
			_props.Clear();
		}

		private void MarkDirty(object id)
		{
			if (_dirty == null)
				_dirty = new HybridDictionary();
			_dirty[id] = true;
		}

		/// <summary>
		/// Marks every set property as changed, so the next save holds them all.
		/// </summary>
		public virtual void SetDirty()
		{
			if (_props == null)
				return;

			foreach (object id in _props.Keys)
				MarkDirty(id);
		}

		#endregion // Property store

		#region Client state

		/// <summary>
		/// Gives the values sent to the client, by property id.
		/// </summary>
		public IDictionary SaveClientState()
		{
			_clientState = new HybridDictionary();
			try
			{
				SaveClientProperties();
				return _clientState;
			}
			finally
			{
				_clientState = null;
			}
		}

		/// <summary>
		/// Writes the set properties. Derived classes add their client-only values after this.
		/// </summary>
		protected virtual void SaveClientProperties()
		{
			if (_props == null)
				return;

			foreach (DictionaryEntry entry in _props)
				_clientState[entry.Key] = entry.Value;
		}

		/// <summary>
		/// Writes a value that lives only on the client; it replaces a property of the same id.
		/// </summary>
		protected virtual void WriteClientOnlyProperty(string name, object prop)
		{
			if (_clientState != null)
				_clientState[name] = prop;
		}

		#endregion // Client state

		#region IStateManager

		protected virtual bool IsTrackingViewState
		{
			get { return _tracking; }
		}

		protected virtual void TrackViewState()
		{
			_tracking = true;
		}

		/// <summary>
		/// Saves the properties changed while tracking as id/value pairs; a removed property is
		/// saved with a null value. Null when nothing changed.
		/// </summary>
		protected virtual object SaveViewState()
		{
			if (_dirty == null || _dirty.Count == 0)
				return null;

			ArrayList state = new ArrayList(_dirty.Count * 2);
			foreach (object id in _dirty.Keys)
			{
				state.Add(id);
				state.Add(_props == null ? null : _props[id]);
			}
			return state;
		}

		protected virtual void LoadViewState(object savedState)
		{
			ArrayList state = savedState as ArrayList;
			if (state == null)
				return;

			for (int i = 0; i + 1 < state.Count; i += 2)
				SetValue((string)state[i], state[i + 1]);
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

		#endregion // IStateManager
	}
}
