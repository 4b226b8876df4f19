using System;
using System.ComponentModel;
using System.Xml.Serialization;
using System.Web.UI;
using Infragistics.WebUI.Design;
using Infragistics.WebUI.WebCombo;

namespace Infragistics.WebUI.WebCombo
{
	/// <summary>
	/// The ClientSideEvents class contains all the client side events supported by the control.  These can be set to
	/// the names of JavaScript functions to be called when the specified event occurs on the client.
	/// </summary>
	public class ClientSideEvents : IStateManager
	{
		/// <summary>
		/// This keeps the version in its own copy of the string, so it must be kept in step with
		/// AssemblyRef.
		/// </summary>
		private const string	ClientSideEventEditor	= "Infragistics.WebUI.Design.ClientSideEventEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";

		
		/// <summary>
		/// Initializes a new instance of the <see cref="ClientSideEvents"/> class.
		/// </summary>
		public ClientSideEvents()
		{
		}

		/// <summary>
		/// Returns an empty string to keep the property grid from trying to manage object serialization.
		/// </summary>
		/// <returns>The empty string.</returns>
		public override string ToString()
		{
			// The setters store the value as given, so assigning null is read back as "" by the
			// getter.
			return "";
		}

		#region Properties
		/// <summary>
		/// The function to be invoked after the page loads, but before the control is ready for interaction. This event is handled before an initialize event.
		/// </summary>
		[
			Editor(ClientSideEventEditor,typeof(System.Drawing.Design.UITypeEditor)),
			DefaultValue(""),
			NotifyParentProperty(true),
			Infragistics.WebUI.Design.ClientSideEventArguments( "webComboId" ),
			LocalizedDescription("LD_ClientSideEvents_P_InitializeCombo")
		]
		public string InitializeCombo
		{
			get
			{
				// A missing entry reads as "", which matches DefaultValue("") and keeps the
				// designer from serializing unset events.
				object val = ViewState["InitializeCombo"];
				if ( val == null )
					return "";
				else
					return (string)val;
			}
			set
			{
				ViewState["InitializeCombo"] = value;
			}
		}


		/// <summary>
		/// The function to be invoked before the dropdown menu is opened.
		/// </summary>
		[
			Editor(ClientSideEventEditor,typeof(System.Drawing.Design.UITypeEditor)),
			DefaultValue(""),
			NotifyParentProperty(true),
			Infragistics.WebUI.Design.ClientSideEventArguments( "webComboId" ),
			LocalizedDescription("LD_ClientSideEvents_P_BeforeDropDown")
		]
		public string BeforeDropDown
		{
			get
			{
				// Same storage pattern as InitializeCombo: the key is the property name, and a
				// missing entry reads as "".
				object val = ViewState["BeforeDropDown"];
				if ( val == null )
					return "";
				else
					return (string)val;
			}
			set
			{
				ViewState["BeforeDropDown"] = value;
			}
		}


		/// <summary>
		/// The function to be invoked after the dropdown menu is opened.
		/// </summary>
		[
			Editor(ClientSideEventEditor,typeof(System.Drawing.Design.UITypeEditor)),
			DefaultValue(""),
			NotifyParentProperty(true),
			Infragistics.WebUI.Design.ClientSideEventArguments( "webComboId" ),
			LocalizedDescription("LD_ClientSideEvents_P_AfterDropDown")
		]
		public string AfterDropDown
		{
			get
			{
				object val = ViewState["AfterDropDown"];
				if ( val == null )
					return "";
				else
					return (string)val;
			}
			set
			{
				ViewState["AfterDropDown"] = value;
			}
		}


		/// <summary>
		/// The function to be invoked before the dropdown menu is closed.
		/// </summary>
		[
			Editor(ClientSideEventEditor,typeof(System.Drawing.Design.UITypeEditor)),
			DefaultValue(""),
			NotifyParentProperty(true),
			Infragistics.WebUI.Design.ClientSideEventArguments( "webComboId" ),
			LocalizedDescription("LD_ClientSideEvents_P_BeforeCloseUp")
		]
		public string BeforeCloseUp
		{
			get
			{
				object val = ViewState["BeforeCloseUp"];
				if ( val == null )
					return "";
				else
					return (string)val;
			}
			set
			{
				ViewState["BeforeCloseUp"] = value;
			}
		}


		/// <summary>
		/// The function to be invoked after the dropdown menu is closed.
		/// </summary>
		[
			Editor(ClientSideEventEditor,typeof(System.Drawing.Design.UITypeEditor)),
			DefaultValue(""),
			NotifyParentProperty(true),
			Infragistics.WebUI.Design.ClientSideEventArguments( "webComboId" ),
			LocalizedDescription("LD_ClientSideEvents_P_AfterCloseUp")
		]
		public string AfterCloseUp
		{
			get
			{
				object val = ViewState["AfterCloseUp"];
				if ( val == null )
					return "";
				else
					return (string)val;
			}
			set
			{
				ViewState["AfterCloseUp"] = value;
			}
		}


		/// <summary>
		/// The function to be invoked after the selection changes.
		/// </summary>
		[
			Editor(ClientSideEventEditor,typeof(System.Drawing.Design.UITypeEditor)),
			DefaultValue(""),
			NotifyParentProperty(true),
			Infragistics.WebUI.Design.ClientSideEventArguments( "webComboId" ),
			LocalizedDescription("LD_ClientSideEvents_P_AfterSelectChange")
		]
		public string AfterSelectChange
		{
			get
			{
				// Each ViewState key must stay unique and unchanged, or state saved on an earlier
				// request would load into the wrong event.
				object val = ViewState["AfterSelectChange"];
				if ( val == null )
					return "";
				else
					return (string)val;
			}
			set
			{
				ViewState["AfterSelectChange"] = value;
			}
		}


		/// <summary>
		/// The function to be invoked when a key is pressed down while the cursor is in the edit portion of the control.
		/// </summary>
		[
			Editor(ClientSideEventEditor,typeof(System.Drawing.Design.UITypeEditor)),
			DefaultValue(""),
			NotifyParentProperty(true),
			Infragistics.WebUI.Design.ClientSideEventArguments( "webComboId,newValue,keyCode" ),
			LocalizedDescription("LD_ClientSideEvents_P_EditKeyDown")
		]
		public string EditKeyDown
		{
			get
			{
				// The event arguments for the key events add newValue and keyCode to webComboId.
				object val = ViewState["EditKeyDown"];
				if ( val == null )
					return "";
				else
					return (string)val;
			}
			set
			{
				ViewState["EditKeyDown"] = value;
			}
		}


		/// <summary>
		/// The function to be invoked when a key is released while the cursor is in the edit portion of the control.
		/// </summary>
		[
			Editor(ClientSideEventEditor,typeof(System.Drawing.Design.UITypeEditor)),
			DefaultValue(""),
			NotifyParentProperty(true),
			Infragistics.WebUI.Design.ClientSideEventArguments( "webComboId,newValue,keyCode" ),
			LocalizedDescription("LD_ClientSideEvents_P_EditKeyUp")
		]
		public string EditKeyUp
		{
			get
			{
				object val = ViewState["EditKeyUp"];
				if ( val == null )
					return "";
				else
					return (string)val;
			}
			set
			{
				ViewState["EditKeyUp"] = value;
			}
		}

        /// <summary>
        /// The function to be invoked before the selection of rows changes.
        /// </summary>
        [
            Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)),
            DefaultValue(""),
            NotifyParentProperty(true),
            Infragistics.WebUI.Design.ClientSideEventArguments("webComboId"),
            LocalizedDescription("LD_ClientSideEvents_P_BeforeSelectChange")
        ]
        public string BeforeSelectChange
        {
            get
            {
                object val = ViewState["BeforeSelectChange"];
                if (val == null)
                    return "";
                else
                    return (string)val;
            }
            set
            {
                ViewState["BeforeSelectChange"] = value;
            }
        } 

		#endregion Properties

		#region IStateManager implementation	
	
		// protected property to expose the ViewState buffer for use by derived classes
		/// <summary>
		/// [Infragistics Internal Only]
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
		]
		protected StateBag ViewState
		{
			get 
			{
				// The bag is created lazily, so an object whose events are never touched adds
				// nothing to view state.
				if ( _viewState == null )
				{
					_viewState = new StateBag();
					// If tracking has already begun, the new bag must track too, so values set
					// afterwards are saved.
					if (_isTrackingViewState) 
						((IStateManager)_viewState).TrackViewState();
				}
				return _viewState;
			}
		}

		bool IStateManager.IsTrackingViewState 
		{
			get 
			{
				return _isTrackingViewState;
			}
		}

		void IStateManager.LoadViewState(object savedState)
		{
			// A null saved state means nothing was saved, so the bag is not created just to load
			// it.
			if ( savedState != null )
				((IStateManager)ViewState).LoadViewState(savedState);
		}

		/// <summary>
		/// Causes the object derived from this class to save its current state as an object.
		/// </summary>
		/// <returns>A System.Object containing the current state of the System.Web.UI.StateManagedObject.</returns>
		object IStateManager.SaveViewState()
		{
			// Returns null when no property was ever accessed, which LoadViewState skips on the
			// next request.
			if ( _viewState != null )
				return ((IStateManager)_viewState).SaveViewState();
			return null;
		}

		void IStateManager.TrackViewState()
		{
			// The flag is kept so that a bag created later by the ViewState getter also starts
			// tracking.
			_isTrackingViewState = true;
			if ( _viewState != null )
				((IStateManager)_viewState).TrackViewState();
		}

		private bool					_isTrackingViewState;
		private StateBag				_viewState;
		#endregion IStateManager implementation
	}
}
