using System;
using System.Web;
using System.Web.UI;
using System.Security.Permissions;
using System.Drawing.Design;
using Infragistics.WebUI.UltraWebGrid;
using System.ComponentModel;

namespace Infragistics.WebUI.WebCombo
{
	/// <summary>
	/// ExpandEffects provide animation effects used when the dropdown is displayed. 
	/// </summary>
	public class ExpandEffects : IStateManager
	{
		/// <summary>
		/// Creates an instance of ExpandEffects.
		/// </summary>
		public ExpandEffects()
		{
		}
		private bool _isTrackingViewState;
		private StateBag _viewState;

		#region ViewState
		/// <summary>
		/// Gets the state bag holding the property values.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		protected StateBag ViewState
		{
			get
			{
				// The bag is created only on first use, so SaveViewState returns null until a
				// property has been touched.
				if (  _viewState == null  )
				{
					_viewState = new StateBag(false);
					// A bag created after tracking began must start tracking at once, or values
					// set later in the request would not be marked dirty and would be lost on
					// postback.
					if ( _isTrackingViewState)
					{
                        ((IStateManager)_viewState).TrackViewState();
					}
				}
				return _viewState;
			}
		}

		#region IStateManager
		bool IStateManager.IsTrackingViewState
		{
			get { 
				return _isTrackingViewState;
			}
		}

        void IStateManager.LoadViewState(object savedState)
		{
			// A null saved state means nothing was stored, and skipping it avoids creating an
			// empty bag.
			if ( savedState != null)
                ((IStateManager)ViewState).LoadViewState(savedState);
		}

        object IStateManager.SaveViewState()
		{
            if (_viewState != null)
                return ((IStateManager)_viewState).SaveViewState();
			return null;
		}

		void IStateManager.TrackViewState()
		{
			// The flag is set first so that a bag created lazily afterwards still picks up
			// tracking through the ViewState getter.
			this._isTrackingViewState = true;

            if (_viewState != null)
                ((IStateManager)_viewState).TrackViewState();
		}
		#endregion // IStateManager

		#endregion // ViewState

		#region Type
		/// <summary>
		/// Gets/Sets the type of the effect for an expanding combo.
		/// </summary>
		[LocalizedDescription("LD_ExpandEffects_P_Type")]
		[NotifyParentProperty(true), DefaultValue(ExpandEffectType.NotSet)]
		public ExpandEffectType Type
		{
			// When nothing has been stored, each getter returns the same value as its DefaultValue
			// attribute, so a stored default and a missing key read the same way.
			get { return ViewState["Type"] == null ? ExpandEffectType.NotSet : (ExpandEffectType)ViewState["Type"];}
			set { ViewState["Type"] = value;}
		}

		#endregion // Type

		#region Duration
		/// <summary>
		/// Gets/Sets the duration in milliseconds of the effect for an expanding combo.
		/// </summary>
		[LocalizedDescription("LD_ExpandEffects_P_Duration")]
		[DefaultValue(300), NotifyParentProperty(true)]
		public int Duration
		{
			get { return ViewState["Duration"] == null ? 300 : (int)ViewState["Duration"];}
			set { ViewState["Duration"] = value;}
		}

		#endregion // Duration

		#region Opacity
		/// <summary>
		/// Gets/Sets the opacity of the effect for an expanding combo.
		/// </summary>
        /// <remarks>The Opacity setting determines how solid the grid will be displayed when the drop down is expanded.</remarks>
		[LocalizedDescription("LD_ExpandEffects_P_Opacity")] 
		[NotifyParentProperty(true), DefaultValue(100)]
		public int Opacity
		{
			get { return ViewState["Opacity"] == null ? 100 : (int)ViewState["Opacity"];}
			set { ViewState["Opacity"] = value;}
		}

		#endregion // Opacity

		#region Shadow
		#region ShadowColor
		/// <summary>
		/// Gets/Sets the shadow color for an expanding combo.
		/// </summary>
		[LocalizedDescription("LD_ExpandEffects_P_ShadowColor")]
		[NotifyParentProperty(true), DefaultValue("")]
		public System.Drawing.Color ShadowColor
		{
			// The declared default is an empty string while an unset color reads as LightGray, so
			// the designer's idea of the default does not match what is returned.
			get { return ViewState["ShadowColor"] == null ? System.Drawing.Color.LightGray : (System.Drawing.Color)ViewState["ShadowColor"];}
			set { ViewState["ShadowColor"] = value;}
		}

		#endregion // ShadowColor

		/// <summary>
		/// Gets/Sets the shadow width for an expanding combo.
		/// </summary>
        /// <remarks>(This applies only when a shadow color is specified). The ShadowWidth property controls the width of the shadow if <see cref="ShadowColor"/> is set.</remarks>
		[LocalizedDescription("LD_ExpandEffects_P_ShadowWidth")]
		[NotifyParentProperty(true), DefaultValue(0)]
		public int ShadowWidth
		{
			// The default width of 0 means no shadow is drawn even though ShadowColor reads as
			// LightGray.
			get { return ViewState["ShadowWidth"] == null ? 0 : (int)ViewState["ShadowWidth"];}
			set { ViewState["ShadowWidth"] = value;}
		}

		#endregion // Shadow
		
		/// <summary>
		/// Returns an empty string.
		/// </summary>
		/// <returns>An empty string.</returns>
		public override string ToString() { return ""; }
	}
}
