using System;
using System.ComponentModel;
using System.Web.UI;
using System.Drawing.Design;
using System.Web.UI.WebControls;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.Design;

namespace Infragistics.WebUI.WebDropDown
{
	/// <summary>
	/// Represents ClientSideEvents associated with the web date chooser
	/// </summary>
	public class ClientSideEvents : IStateManager
	{
		#region Private Vars

		private bool _isTrackingViewState;
		private StateBag _viewState;

		private const string ClientSideEventEditor = "Infragistics.WebUI.Design.ClientSideEventEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";

		#endregion //Private Vars

		#region Infrastructure

		/// <summary>
		/// Class constructor
		/// </summary>
		public ClientSideEvents()
		{
		}

		/// <summary>
		/// Resets all properties to their default values
		/// </summary>
		public void Reset()
		{
			if (_viewState != null) _viewState.Clear();
		}

		/// <summary>
		/// Determines whether object has anything specified on it
		/// </summary>
		/// <param name="evts">Client side events to examine</param>
		/// <returns>True if object has properties specified on it</returns>
		internal static bool IsDataPossible(ClientSideEvents evts)
		{
			return evts != null && evts._viewState != null && evts._viewState.Count > 0;
		}
		#endregion //Infrastructure

		#region Public Props

		/// <summary>
		/// Gets/Sets the client side event to fire when the value has changed for the DateChooser. This event can be added to only one object
		/// </summary>
		[
		NotifyParentProperty (true),
        LocalizedDescription("LD_ClientSideEvents_P_ValueChanged")
,		DefaultValue("")
		,Editor(ClientSideEventEditor, typeof(UITypeEditor))
		,ClientSideEventArguments("oDateChooser, newValue, oEvent")
		]
		public string ValueChanged
		{
			get
			{
				object oValue = this.ViewState["ValueChanged"];
				if (oValue == null) return "";
				return (string) oValue;
			}
			set
			{
				this.ViewState["ValueChanged"] = value;
			}
		}

		/// <summary>
		/// Gets/Sets the client side event to fire when the text has changed for the DateChooser. This event can be called for only one object
		/// </summary>
		[
		NotifyParentProperty (true),
        LocalizedDescription("LD_ClientSideEvents_P_TextChanged")
		,ClientSideEventArguments("oDateChooser, newText, oEvent")
		,Editor(ClientSideEventEditor, typeof(UITypeEditor))
		,DefaultValue("")
		]
		public string TextChanged
		{
			get
			{
				object oValue = this.ViewState["TextChanged"];
				if (oValue == null) return "";
				return (string) oValue;
			}
			set
			{
				this.ViewState["TextChanged"] = value;
			}
		}

		/// <summary>
		/// Gets/Sets the client side event to fire BeforeDropDown. This event can be added to only one object
		/// </summary>
		[
		NotifyParentProperty (true),
        LocalizedDescription("LD_ClientSideEvents_P_BeforeDropDown"),
		ClientSideEventArguments("oDateChooser, dropDownPanel, oEvent"),
		DefaultValue(""),
		Editor(ClientSideEventEditor, typeof(UITypeEditor))
		]
		public string BeforeDropDown
		{
			get
			{
				object oValue = this.ViewState["BeforeDropDown"];
				if (oValue == null) return "";
				return (string) oValue;
			}
			set
			{
				this.ViewState["BeforeDropDown"] = value;
			}
		}

		/// <summary>
		/// Gets/Sets the client side event to fire AfterDropDown. This event can be added to only one object
		/// </summary>
		[
		NotifyParentProperty (true),
        LocalizedDescription("LD_ClientSideEvents_P_AfterDropDown"),
		ClientSideEventArguments("oDateChooser, dropDownPanel, oEvent"),
		DefaultValue(""),
		Editor(ClientSideEventEditor, typeof(UITypeEditor))
		]
		public string AfterDropDown
		{
			get
			{
				object oValue = this.ViewState["AfterDropDown"];
				if (oValue == null) return "";
				return (string) oValue;
			}
			set
			{
				this.ViewState["AfterDropDown"] = value;
			}
		}

		/// <summary>
		/// Gets/Sets the client side event to fire EditKeyDown. This event can be called for only one object
		/// </summary>
		[
		NotifyParentProperty (true),
        LocalizedDescription("LD_ClientSideEvents_P_EditKeyDown"),
		ClientSideEventArguments("oDateChooser, keyCode, oEvent"),
		DefaultValue(""),
		Editor(ClientSideEventEditor, typeof(UITypeEditor))
		]
		public string EditKeyDown
		{
			get
			{
				object oValue = this.ViewState["EditKeyDown"];
				if (oValue == null) return "";
				return (string) oValue;
			}
			set
			{
				this.ViewState["EditKeyDown"] = value;
			}
		}

		/// <summary>
		/// Gets/Sets the client side event to fire EditKeyUp. This event can be called for only one object
		/// </summary>
		[
		NotifyParentProperty (true),
        LocalizedDescription("LD_ClientSideEvents_P_EditKeyUp"),
		ClientSideEventArguments("oDateChooser, keyCode, oEvent"),
		DefaultValue(""),
		Editor(ClientSideEventEditor, typeof(UITypeEditor))
		]
		public string EditKeyUp
		{
			get
			{
				object oValue = this.ViewState["EditKeyUp"];
				if (oValue == null) return "";
				return (string) oValue;
			}
			set
			{
				this.ViewState["EditKeyUp"] = value;
			}
		}

		/// <summary>
		/// Gets/Sets the client side event to fire BeforeCloseUp. This event can be added to only one object
		/// </summary>
		[
		NotifyParentProperty (true),
        LocalizedDescription("LD_ClientSideEvents_P_BeforeCloseUp"),
		ClientSideEventArguments("oDateChooser, dropDownPanel, oEvent"),
		DefaultValue(""),
		Editor(ClientSideEventEditor, typeof(UITypeEditor))
		]
		public string BeforeCloseUp
		{
			get
			{
				object oValue = this.ViewState["BeforeCloseUp"];
				if (oValue == null) return "";
				return (string) oValue;
			}
			set
			{
				this.ViewState["BeforeCloseUp"] = value;
			}
		}

		/// <summary>
		/// Gets/Sets the client side event to fire AfterCloseUp. This event can be added to only one object
		/// </summary>
		[
		NotifyParentProperty (true),
        LocalizedDescription("LD_ClientSideEvents_P_AfterCloseUp"),
		ClientSideEventArguments("oDateChooser, dropDownPanel, oEvent"),
		DefaultValue(""),
		Editor(ClientSideEventEditor, typeof(UITypeEditor))
		]
		public string AfterCloseUp
		{
			get
			{
				object oValue = this.ViewState["AfterCloseUp"];
				if (oValue == null) return "";
				return (string) oValue;
			}
			set
			{
				this.ViewState["AfterCloseUp"] = value;
			}
		}
		#endregion //Public Props

		#region Private Props

		[Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		protected StateBag ViewState
		{
			get
			{
				if (_viewState == null)
				{
					_viewState = new StateBag(false);
					if (_isTrackingViewState)
						((IStateManager)_viewState).TrackViewState();
				}
				return _viewState;
			}
		}

		#endregion Private Props

		#region IStateManager Members

		bool IStateManager.IsTrackingViewState
		{
			get { return _isTrackingViewState; }
		}

		/// <summary>
		/// Loads a previously saved view state.
		/// </summary>
		/// <param name="savedState">An <see cref="Object"/> that represents the state to restore.</param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void LoadViewState(object savedState)
		{
			if (savedState != null)
				((IStateManager)ViewState).LoadViewState(savedState);
		}

		/// <summary>
		/// Saves any server control view-state changes that have occurred since the time the page was posted back to the server.
		/// </summary>
		/// <returns>Returns the server control's current view state. If there is no view state associated with the control, it returns a null reference (Nothing in Visual Basic).</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual object SaveViewState()
		{
			return _viewState != null ? ((IStateManager)_viewState).SaveViewState() : null;
		}

		/// <summary>
		/// Instructs the server control to track changes made to its view state.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void TrackViewState()
		{
			_isTrackingViewState = true;
			if (_viewState != null)
				((IStateManager)_viewState).TrackViewState();
		}



		#endregion
    }
}
