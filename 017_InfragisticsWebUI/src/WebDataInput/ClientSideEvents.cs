using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Resources;
using System.Web.UI;

namespace Infragistics.WebUI.WebDataInput
{
	/// <summary>
	/// Object exposes a collection of javascript client-side routines called when a given event occurs on the client.
	/// </summary>
	public class ClientSideEvents : IStateManager    
	{
		/// <summary>
		/// Each one-letter constant is the StateBag key for one handler and is part of the saved
		/// view state, so changing or reusing a letter makes handlers saved on earlier requests
		/// load into the wrong property or be lost.
		/// </summary>
		const string InitializeID = "A";
		const string CustomButtonPressID = "B";
		const string CustomButtonClickID = "C";
		const string BeforeValueChangeID = "D";
		const string ValueChangeID = "E";
		const string TextChangedID = "F";
		const string KeyDownID = "G";
		const string KeyPressID = "H";
		const string BlurID = "K";
		const string FocusID = "L";
		const string SpinID = "M";
		const string InvalidValueID = "O";
		const string MouseDownID = "P";
		const string MouseUpID = "R";
		const string MouseMoveID = "S";
		const string MouseOutID = "T";
		/// <summary>
		/// Assembly-qualified type name so the designer editor is resolved by name only at design
		/// time and the runtime assembly needs no reference to it.
		/// </summary>
		private const string ClientSideEventEditor = "Infragistics.WebUI.Design.ClientSideEventEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";

		/// <summary>
		/// Remembers a TrackViewState call made before the bag exists, so the lazily created bag
		/// can start tracking as soon as it is made.
		/// </summary>
		bool isTrackingViewState = false;
		StateBag viewState;
		/// <summary>
		///  Creates a new set of client-side events.
		/// </summary>
		public ClientSideEvents() {}

		/// <summary>
		/// Passing true starts tracking at once, so values set afterwards are marked dirty and are
		/// included in the saved view state.
		/// </summary>
		internal ClientSideEvents( bool isTrack )
		{
			if( isTrack )
				((IStateManager)this).TrackViewState();
		}


		/// <summary>
		/// A javascript event handler that is called when the control is first initialized on the client.  This event can be used to attach the given control to a javascript object, post-process the body of the control or for any other purpose.  For information on the Syntax of this function, please see the <b>Documentation</b>, under the section <b>Client Side Object Model / Events</b>
		/// </summary>
		[
         Editor(ClientSideEventEditor, typeof(UITypeEditor)),
		NotifyParentProperty(true),
		DefaultValue(""),
		LocalizedDescriptionAttribute("LD_ClientSideEvents_Initialize"),
		Infragistics.WebUI.Design.ClientSideEventArguments("oEdit, text")
		]
		public string Initialize
		{
			get
			{
				// Anything other than a string, including a missing key or a stored null, reads as
				// an empty string, so callers never get null.
				object val = ViewState[InitializeID];
				if ( val is string )
					return (string) val;
				return string.Empty;
			}

			set
			{
				// Assigning null through the StateBag indexer removes the key, which the getter
				// then reports as an empty string.
				ViewState[InitializeID] = value;
			}
		}					

		/// <summary>
		/// A javascript event handler that is called immediately after the ValueChange event, when the control's value has changed (either via a client-side event, or a change on the server).    The call will supply a reference to the edit object and the new value. For information on the Syntax of this function, please see the <b>Documentation</b>, under the section <b>Client Side Object Model / Events</b>
		/// </summary>
		[
        NotifyParentProperty(true),
		DefaultValue(""),
		LocalizedDescriptionAttribute("LD_ClientSideEvents_ValueChange"),
		Infragistics.WebUI.Design.ClientSideEventArguments("oEdit, oldValue, oEvent"),
		Editor(ClientSideEventEditor, typeof(UITypeEditor))
		]
		public string ValueChange
		{
			get
			{
				object val = ViewState[ValueChangeID];
				if( val is string )
					return (string) val;
				return string.Empty;
			}
			set
			{
				ViewState[ValueChangeID] = value;
			}
		}


		/// <summary>
		/// A javascript event handler that is called when the text of the WebTextEdit control has been changed upon leaving the control (via blur or postback,) or when enter is pressed.  For information on the Syntax of this function, please see the <b>Documentation</b>, under the section <b>Client Side Object Model / Events</b>
		/// </summary>
		[
		LocalizedDescriptionAttribute("LD_ClientSideEvents_TextChanged"),
		Infragistics.WebUI.Design.ClientSideEventArguments("oEdit, newText, oEvent"),
        NotifyParentProperty(true),
		DefaultValue(""),
		Editor(ClientSideEventEditor, typeof(UITypeEditor))
		]
		public string TextChanged
		{
			get
			{
				object val = ViewState[TextChangedID];
				if( val is string )
					return (string) val;
				return string.Empty;
			}

			set
			{
				ViewState[TextChangedID] = value;
			}
		}


		/// <summary>
		/// A javascript event handler that is called when the WebTextEdit parses and finds an invalid value upon leaving the control (via postback, blur, pressing enter, etc).  For information on the Syntax of this function, please see the <b>Documentation</b>, under the section <b>Client Side Object Model / Events</b>
		/// </summary>
		[
      Editor(ClientSideEventEditor, typeof(UITypeEditor)),
		NotifyParentProperty(true),
		DefaultValue(""),
		Infragistics.WebUI.Design.ClientSideEventArguments("oEdit, fields, oEvent"),
		LocalizedDescriptionAttribute("LD_ClientSideEvents_InvalidValue")
		]
		public string InvalidValue
		{
			get
			{
				object val = ViewState[InvalidValueID];
				if( val is string )
					return (string) val;
				return string.Empty;
			}

			set
			{
				ViewState[InvalidValueID] = value;
			}
		}

		/// <summary>
		///  A javascript event handler that is called when the control detects a custom button has been pressed.  The event will be called immediately before a postback to the server occurs as a result of the buttom being pressed.  Note this function is called both when a ubtton of CustomButtonType 'Button' is pressed, and when a custom button of CustomButtonType 'Toggle' is then unpressed (when toggled again).  For information on the Syntax of this function, please see the <b>Documentation</b>, under the section <b>Client Side Object Model / Events</b>
		/// </summary>
		[
		DefaultValue(""),
		Infragistics.WebUI.Design.ClientSideEventArguments("oEdit, text, oEvent"),
		LocalizedDescriptionAttribute("LD_ClientSideEvents_CustomButtonPress"),
        NotifyParentProperty(true),
		Editor(ClientSideEventEditor, typeof(UITypeEditor))
		]
		public string CustomButtonPress
		{
			get
			{
				object val = ViewState[CustomButtonPressID];
				if( val is string )
					return (string) val;
				return string.Empty;
			}

			set
			{
				ViewState[CustomButtonPressID] = value;
			}
		}					




		/// <summary>
		/// A javascript event handler that is called when the keydown event is fired by the edit control.  keyDown is the first event that is called when the user presses a key, but before the character may be added to the edit control.  If you wish to prevent the key from being pressed, simply return false from the function.  For information on the Syntax of this function, please see the <b>Documentation</b>, under the section <b>Client Side Object Model / Events</b>
		/// </summary>
		[
		Infragistics.WebUI.Design.ClientSideEventArguments("oEdit, keyCode, oEvent"),
        NotifyParentProperty(true),
		DefaultValue(""),
		LocalizedDescriptionAttribute("LD_ClientSideEvents_KeyDown"),
		Editor(ClientSideEventEditor, typeof(UITypeEditor))
		]
		public string KeyDown
		{
			get
			{
				object val = ViewState[KeyDownID];
				if( val is string )
					return (string) val;
				return string.Empty;
			}

			set
			{
				ViewState[KeyDownID] = value;
			}
		}		
				
		
		
		/// <summary>
		/// A javascript event handler that is called when the keypress event is fired by the edit control.  If you wish to prevent the key from being pressed, simply return false from the function.  For information on the Syntax of this function, please see the <b>Documentation</b>, under the section <b>Client Side Object Model / Events</b>
		/// </summary>
		[
		Infragistics.WebUI.Design.ClientSideEventArguments("oEdit, keyCode, oEvent"),
		DefaultValue(""),
		LocalizedDescriptionAttribute("LD_ClientSideEvents_KeyPress"),
        NotifyParentProperty(true),
		Editor(ClientSideEventEditor, typeof(UITypeEditor))
		]
		public string KeyPress
		{
			get
			{
				object val = ViewState[KeyPressID];
				if( val is string )
					return (string) val;
				return string.Empty;
			}

			set
			{
				ViewState[KeyPressID] = value;
			}
		}


		/// <summary>
		/// A javascript event handler that is called when the edit control receives focus, either via a mouse click, or via the tab key. For information on the Syntax of this function, please see the <b>Documentation</b>, under the section <b>Client Side Object Model / Events</b>
		/// </summary>
		[
        LocalizedDescriptionAttribute("LD_ClientSideEvents_Focus"),
		Infragistics.WebUI.Design.ClientSideEventArguments("oEdit, text, oEvent"),
        NotifyParentProperty(true),
		DefaultValue(""),
		Editor(ClientSideEventEditor, typeof(UITypeEditor))
		]
		public string Focus
		{
			get
			{
				object val = ViewState[FocusID];
				if( val is string )
					return (string) val;
				return string.Empty;
			}

			set
			{
				ViewState[FocusID] = value;
			}
		}


		/// <summary>
		/// A javascript event handler that is called when the edit control loses focus, either via a mouse click, or via the tab key.  For information on the Syntax of this function, please see the <b>Documentation</b>, under the section <b>Client Side Object Model / Events</b>
		/// </summary>
		[
        NotifyParentProperty(true),
		Infragistics.WebUI.Design.ClientSideEventArguments("oEdit, text, oEvent"),
		DefaultValue(""),
		LocalizedDescriptionAttribute("LD_ClientSideEvents_Blur"),
		Editor(ClientSideEventEditor, typeof(UITypeEditor))
		]
		public string Blur
		{
			get
			{
				object val = ViewState[BlurID];
				if( val is string )
					return (string) val;
				return string.Empty;
			}

			set
			{
				ViewState[BlurID] = value;
			}
		}


		/// <summary>
		/// A javascript event handler that is called when the user operates the spin buttons.  This includes any positive or negative change to the value of the control.  For information on the Syntax of this function, please see the <b>Documentation</b>, under the section <b>Client Side Object Model / Events</b>
		/// </summary>
		[
        NotifyParentProperty(true),
		Infragistics.WebUI.Design.ClientSideEventArguments("oEdit, delta, oEvent"),
		DefaultValue(""),
		LocalizedDescriptionAttribute("LD_ClientSideEvents_Spin"),
		Editor(ClientSideEventEditor, typeof(UITypeEditor))
		]
		public string Spin
		{
			get
			{
				object val = ViewState[SpinID];
				if( val is string )
					return (string) val;
				return string.Empty;
			}

			set
			{
				ViewState[SpinID] = value;
			}
		}


		/// <summary>
		/// A javascript event handler that is called when the user presses the left mouse button over the edit control.  For information on the Syntax of this function, please see the <b>Documentation</b>, under the section <b>Client Side Object Model / Events</b>
		/// </summary>
		[
        NotifyParentProperty(true),
		Infragistics.WebUI.Design.ClientSideEventArguments("oEdit, text, oEvent"),
		DefaultValue(""),
		LocalizedDescriptionAttribute("LD_ClientSideEvents_MouseDown"),
		Editor(ClientSideEventEditor, typeof(UITypeEditor))
		]
		public string MouseDown
		{
			get
			{
				object val = ViewState[MouseDownID];
				if( val is string )
					return (string) val;
				return string.Empty;
			}
			set
			{
				ViewState[MouseDownID] = value;
			}
		}




		/// <summary>
		/// A javascript event handler that is called when the user releases the left mouse button over the edit control.  For information on the Syntax of this function, please see the <b>Documentation</b>, under the section <b>Client Side Object Model / Events</b>
		/// </summary>
		[
        NotifyParentProperty(true),
		LocalizedDescriptionAttribute("LD_ClientSideEvents_MouseUp"),
		DefaultValue(""),
		Infragistics.WebUI.Design.ClientSideEventArguments("oEdit, text, oEvent"),
		Editor(ClientSideEventEditor, typeof(UITypeEditor))
		]
		public string MouseUp
		{
			get
			{
				object val = ViewState[MouseUpID];
				if( val is string )
					return (string) val;
				return string.Empty;
			}

			set
			{
				ViewState[MouseUpID] = value;
			}
		}


		/// <summary>
		/// A javascript event handler that is called when the edit control receives a mouse move event. For information on the Syntax of this function, please see the <b>Documentation</b>, under the section <b>Client Side Object Model / Events</b>
		/// </summary>
		[
		LocalizedDescriptionAttribute("LD_ClientSideEvents_MouseMove"),
        NotifyParentProperty(true),
		Infragistics.WebUI.Design.ClientSideEventArguments("oEdit, text, oEvent"),
		DefaultValue(""),
		Editor(ClientSideEventEditor, typeof(UITypeEditor))
		]
		public string MouseMove
		{
			get
			{
				object val = ViewState[MouseMoveID];
				if( val is string )
					return (string) val;
				return string.Empty;
			}

			set
			{
				ViewState[MouseMoveID] = value;
			}
		}		


		/// <summary>
		/// A javascript event handler that is called when the edit control receives a mouse out event (the mouse has left the edit control). For information on the Syntax of this function, please see the <b>Documentation</b>, under the section <b>Client Side Object Model / Events</b>
		/// </summary>
		[
        NotifyParentProperty(true),
		DefaultValue(""),
		LocalizedDescriptionAttribute("LD_ClientSideEvents_MouseOut"),
		Editor(ClientSideEventEditor, typeof(UITypeEditor)),
		Infragistics.WebUI.Design.ClientSideEventArguments("oEdit, text, oEvent")
		]
		public string MouseOut
		{
			get
			{
				object val = ViewState[MouseOutID];
				if( val is string )
					return (string) val;
				return string.Empty;
			}

			set
			{
				ViewState[MouseOutID] = value;
			}
		}


		/// <summary>
		/// Returns a human-readable representation of these client-side events
		/// </summary>
		/// <returns>human readable string, "has data" or empty string</returns>
		public override string  ToString()
		{
			string s = string.Empty;
			// The resource lookup only happens when at least one handler is set; a missing
			// resource is swallowed, so the result falls back to an empty string rather than
			// throwing.
			if ( HasData() )
				try { s = SR.GetString("ToString_HasData"); }
				catch (MissingManifestResourceException) {}

			return s;
		
		}


		/// <summary>
		/// clear and remove all client-side events
		/// </summary>
		public void Reset()
		{
			// Clearing the bag in place keeps its tracking state; a bag that was never created has
			// nothing to clear and is not allocated here.
			if ( viewState != null )
                viewState.Clear();
		}


		/// <summary>
		/// True only when at least one of the fourteen handlers is a non-empty string; stored
		/// values that are empty strings do not count.
		/// </summary>
		internal bool HasData() 
		{
			// Checked first so an empty or absent bag answers false without reading each property,
			// since every read goes through ViewState and would allocate the bag.
			if ( ! IsDataPossible(this) )
				return false;

			// This list must cover every handler property; a handler left out here would not make
			// the events count as having data.
			return (	Initialize.Length > 0 ||
						InvalidValue.Length > 0 ||
						TextChanged.Length > 0 ||
						ValueChange.Length > 0 ||
						CustomButtonPress.Length > 0 ||
						KeyDown.Length > 0 ||
						Blur.Length > 0 ||
						Focus.Length > 0 ||
						KeyPress.Length > 0 ||
						Spin.Length > 0 ||
						MouseDown.Length > 0 ||
						MouseMove.Length > 0 ||
						MouseOut.Length > 0 ||
						MouseUp.Length > 0
						);
		}

		/// <summary>
		/// copy client-side events from one to another.
		/// </summary>
		/// <param name="evts">Client-side event collection to copy from</param>
		public void Copy( ClientSideEvents  evts )
		{
			// A null source, or one with no stored values, leaves this object unchanged instead of
			// overwriting every handler with an empty string.
			if ( ! IsDataPossible(    evts  ) )
				return;

			// Every handler is copied, including empty ones, so a handler set here but empty in
			// the source is overwritten with an empty string.
			this.Initialize = evts.Initialize;
			this.InvalidValue = evts.InvalidValue;
			this.TextChanged = evts.TextChanged;
			this.ValueChange = evts.ValueChange;
			this.CustomButtonPress = evts.CustomButtonPress;
			this.KeyPress = evts.KeyPress;
			this.KeyDown = evts.KeyDown;
			this.Blur = evts.Blur;
			this.Focus = evts.Focus;
			this.Spin = evts.Spin;
			this.MouseDown = evts.MouseDown;
			this.MouseMove = evts.MouseMove;
			this.MouseOut = evts.MouseOut;
			this.MouseUp = evts.MouseUp;
		}

		/// <summary>
		/// Only checks that some key is stored, not that any handler is non-empty, so it can return
		/// true when HasData returns false.
		/// </summary>
		internal static bool IsDataPossible( ClientSideEvents evts )
		{
			return (evts != null		&& 
					evts.viewState != null	&&
					evts.viewState.Count > 0
					);
		}

		/// <summary>
		/// Created on first access, so reading any handler property allocates the bag even when
		/// nothing is ever assigned.
		/// </summary>
		internal StateBag ViewState
		{
			get 
			{
				if ( this.viewState == null )
				{
					// The StateBag is created case-sensitive, so the single-letter keys must match
					// exactly.
					viewState = new StateBag(false);
					if ( isTrackingViewState )
						((IStateManager)viewState).TrackViewState();
				}

				return viewState; 
			}
		
		}

		
		bool IStateManager.IsTrackingViewState 
		{
			get { return isTrackingViewState; }
		}

		/// <summary>
		/// Goes through the ViewState property so the bag is created, and tracking applied if
		/// pending, before the saved state is loaded into it.
		/// </summary>
		void IStateManager.LoadViewState(object savedState) 
		{
			((IStateManager)ViewState).LoadViewState(savedState);
		}

		object IStateManager.SaveViewState() 
		{
			// Without a bag nothing was ever read or set, so null is saved and no empty state is
			// written out.
			if ( viewState != null )
				return  ((IStateManager)viewState).SaveViewState();

			return null;
		}

		void IStateManager.TrackViewState()
		{
			// Repeated calls are ignored, so the bag is only told to track once.
			if ( isTrackingViewState )
				return;

			isTrackingViewState = true;
			// If the bag does not exist yet, the ViewState getter applies tracking when it creates
			// the bag.
			if ( viewState != null )
				((IStateManager)viewState).TrackViewState();
		}





	}



}
