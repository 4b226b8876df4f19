using System;
using System.Web.UI;

namespace Infragistics.WebUI.Shared
{
	/// <summary>
	/// A boolean setting that can also be left to its default.
	/// </summary>
	public enum DefaultableBoolean
	{
		Default,
		True,
		False
	}

	/// <summary>
	/// Base of the objects that a collection can find by a string key.
	/// </summary>
	public class KeyedObjectBase
	{
		private string key;

		/// <summary>
		/// The key of this object; null when none was given.
		/// </summary>
		public virtual string Key
		{
			get { return this.key; }
			set { this.key = value; }
		}
	}

	/// <summary>
	/// Marks a property whose editing makes the designer switch to the design view.
	/// </summary>
	[AttributeUsage(AttributeTargets.Property, AllowMultiple = false, Inherited = true)]
	public sealed class SwitchToDesignViewAttribute : Attribute
	{
		private bool switchToDesignView;

		public SwitchToDesignViewAttribute(bool switchToDesignView)
		{
			this.switchToDesignView = switchToDesignView;
		}

		public bool SwitchToDesignView
		{
			get { return this.switchToDesignView; }
		}
	}

	/// <summary>
	/// Base of the sub-objects of a control that keep their properties in their own StateBag and
	/// take part in the control's view state.
	/// </summary>
	public class WebComponentBase : IStateManager
	{
		private bool isTrackingViewState;
		private StateBag viewState;

		/// <summary>
		/// The bag is created on first use; it tracks from then on if tracking has begun.
		/// </summary>
		protected StateBag ViewState
		{
			get
			{
				if (this.viewState == null)
				{
					this.viewState = new StateBag(false);
					if (this.isTrackingViewState)
						((IStateManager)this.viewState).TrackViewState();
				}
				return this.viewState;
			}
		}

		protected bool IsTrackingViewState
		{
			get { return this.isTrackingViewState; }
		}

		protected virtual void LoadViewState(object savedState)
		{
			if (savedState != null)
				((IStateManager)this.ViewState).LoadViewState(savedState);
		}

		protected virtual object SaveViewState()
		{
			if (this.viewState != null)
				return ((IStateManager)this.viewState).SaveViewState();
			return null;
		}

		protected virtual void TrackViewState()
		{
			this.isTrackingViewState = true;
			if (this.viewState != null)
				((IStateManager)this.viewState).TrackViewState();
		}

		bool IStateManager.IsTrackingViewState
		{
			get { return this.IsTrackingViewState; }
		}

		void IStateManager.LoadViewState(object savedState)
		{
			this.LoadViewState(savedState);
		}

		object IStateManager.SaveViewState()
		{
			return this.SaveViewState();
		}

		void IStateManager.TrackViewState()
		{
			this.TrackViewState();
		}
	}
}
