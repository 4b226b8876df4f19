using System;
using System.ComponentModel;
using System.Text;
using System.Web;
using System.Web.UI;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.Design;
using System.Drawing.Design;

namespace Infragistics.WebUI.UltraWebListbar
{
	/// <summary>
	/// ClientSideEvent object.
	/// </summary>
	/// <hideinheritance></hideinheritance>
	public class ClientSideEvents : System.Web.UI.IStateManager
	{
		/// <summary>
		/// The editor is named by string so this assembly does not need a compile-time reference to
		/// the design assembly.
		/// </summary>
		private const string ClientSideEventEditor = "Infragistics.WebUI.Design.ClientSideEventEditor, " + AssemblyRef.Design;

		private bool isTrackingViewState;
		/// <summary>
		/// Created lazily by the ViewState property. Stays null until a handler is read or written,
		/// so an untouched object saves nothing.
		/// </summary>
		private StateBag _viewState;

		/// <summary>
		/// Creates an instance of the object ClientSideEvents.
		/// </summary>
		public ClientSideEvents()
		{
		}

		#region Client Side Events
		/// <summary>
		/// A javascript function or function call that will be invoked when an item (and parent group if implicitly selected) has been selected.
		/// </summary>
		/// <remarks>
		/// This event will be fired to after another item has been selected/de-selected. Parameters passed in: oListbar, oItem, oEvent<br/>
		/// <b>Note:</b> Setting this property removes your AfterItemSelectedHandler_[clientID] method defined on the client.
		/// </remarks>
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[NotifyParentProperty(true)]
		[ClientSideEventArguments("oListbar, oItem, oEvent")]
		[LocalizedDescription("LD_CSEBeforeItemSelected")]
		[DefaultValue("")]
		public string BeforeItemSelected
		{
			// Every handler property follows one rule: a missing or non-string entry reads as an
			// empty string, so callers can test Length without a null check.
			get
			{
				object value = this.ViewState[ "BeforeItemSelected" ];
				return ( value is string ) ? ( ( string )value ) : string.Empty;
			}
			set
			{
				// Assigning null stores null. Through the getter's fallback it then reads the same
				// as an empty string.
				this.ViewState[ "BeforeItemSelected" ] = value;
			}
		}

		/// <summary>
		/// A javascript function or function call that will be invoked when an item (and parent group if implicitly selected) has been selected.
		/// </summary>
		/// <remarks>
		/// This event will be fired to after another item has been selected/deselected. Parameters passed in: oListbar, oItem, oEvent<br/>
		/// <b>Note:</b> Setting this property removes your AfterItemSelectedHandler_[clientID] method defined on the client.
		/// </remarks>
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[NotifyParentProperty(true)]
		[ClientSideEventArguments("oListbar, oItem, oEvent")]
		[LocalizedDescription("LD_CSEAfterItemSelected")]
		[DefaultValue("")]
		public string AfterItemSelected
		{
			get
			{
				object value = this.ViewState[ "AfterItemSelected" ];
				return ( value is string ) ? ( ( string )value ) : string.Empty;
			}
			set
			{
				this.ViewState[ "AfterItemSelected" ] = value;
			}
		}


		/// <summary>
		/// A javascript function or function call that will be invoked before a group has been selected.
		/// </summary>
		/// <remarks>
		/// This event will be fired before the selected Group has been selected/deselected. Parameters passed in: oListbar, oGroup, oEvent.<br/>
		/// <b>Note:</b> Setting this property removes your BeforeGroupSelectedHandler_[clientID] method defined on the client.
		/// </remarks>
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[NotifyParentProperty(true)]
		[ClientSideEventArguments("oListbar, oGroup, oEvent")]
		[LocalizedDescription("LD_CSEBeforeGroupSelected")]
		[DefaultValue("")]
		public string BeforeGroupSelected
		{
			get
			{
				object value = this.ViewState[ "BeforeGroupSelected" ];
				return ( value is string ) ? ( ( string )value ) : string.Empty;
			}
			set
			{
				this.ViewState[ "BeforeGroupSelected" ] = value;
			}
		}

		/// <summary>
		/// A javascript function or function call that will be invoked when a group has been selected.
		/// </summary>
		/// <remarks>
		/// This event will be fired when the selected Group has been selected/deselected. Parameters passed in: oListbar, oGroup, oEvent.<br/>
		/// <b>Note:</b> Setting this property removes your AfterGroupSelectedHandler_[clientID] method defined on the client.
		/// </remarks>
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[NotifyParentProperty(true)]
		[ClientSideEventArguments("oListbar, oGroup, oEvent")]
		[LocalizedDescription("LD_CSEAfterGroupSelected")]
		[DefaultValue("")]
		public string AfterGroupSelected
		{
			get
			{
				object value = this.ViewState[ "AfterGroupSelected" ];
				return ( value is string ) ? ( ( string )value ) : string.Empty;
			}
			set
			{
				this.ViewState[ "AfterGroupSelected" ] = value;
			}
		}

		/// <summary>
		/// A javascript function or function call that will be invoked when the Listbar is initialized.
		/// </summary>
		/// <remarks>
		/// This event will be fired after the Listbar has been initialized on the client. <br/>
		/// Parameters passed in: oListbar, oEvent<br/>
		/// <b>Note:</b> Setting this property removes your InitializeListbarHandler_[clientID] method defined on the client.
		/// </remarks>
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[NotifyParentProperty(true)]
		[ClientSideEventArguments("oListbar, oEvent")]
		[LocalizedDescription("LD_CSEInitializeListbar")]
		[DefaultValue("")]
		public string InitializeListbar
		{
			get
			{
				object value = this.ViewState[ "InitializeListbar" ];
				return ( value is string ) ? ( ( string )value ) : string.Empty;
			}
			set
			{
				this.ViewState[ "InitializeListbar" ] = value;
			}
		}
	
		/// <summary>
		/// A javascript function or function call that will be invoked before a group has been expanded.
		/// </summary>
		/// <remarks>
		/// This event will be fired before the Group is expanded on the client.<br/>
		/// Parameters passed in: oListbar, oGroup, oEvent<br/>
		/// <b>Note:</b> Setting this property removes your BeforeGroupExpandedHandler_[clientID] method defined on the client.
		/// </remarks>
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[NotifyParentProperty(true)]
		[ClientSideEventArguments("oListbar, oGroup, oEvent")]
		[LocalizedDescription("LD_CSEBeforeGroupExpanded")]
		[DefaultValue("")]
		public string BeforeGroupExpanded
		{
			get
			{
				object value = this.ViewState[ "BeforeGroupExpanded" ];
				return ( value is string ) ? ( ( string )value ) : string.Empty;
			}
			set
			{
				this.ViewState[ "BeforeGroupExpanded" ] = value;
			}
		}

		/// <summary>
		/// A javascript function or function call that will be invoked when a group has been expanded.
		/// </summary>
		/// <remarks>
		/// This event will be fired after the Group is expanded on the client.<br/>
		/// Parameters passed in: oListbar, oGroup, oEvent<br/>
		/// <b>Note:</b> Setting this property removes your AfterGroupExpandedHandler_[clientID] method defined on the client.
		/// </remarks>
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[NotifyParentProperty(true)]
		[ClientSideEventArguments("oListbar, oGroup, oEvent")]
		[LocalizedDescription("LD_CSEAfterGroupExpanded")]
		[DefaultValue("")]
		public string AfterGroupExpanded
		{
			get
			{
				object value = this.ViewState[ "AfterGroupExpanded" ];
				return ( value is string ) ? ( ( string )value ) : string.Empty;
			}
			set
			{
				this.ViewState[ "AfterGroupExpanded" ] = value;
			}
		}

		/// <summary>
		/// A javascript function or function call that will be invoked before a group has been collapsed.
		/// </summary>
		/// <remarks>
		/// This event will be fired before the Group is collapsed on the client.<br/>
		/// Parameters passed in: oListbar, oGroup, oEvent<br/>
		/// <b>Note:</b> Setting this property removes your BeforeGroupCollapsedHandler_[clientID] method defined on the client.
		/// </remarks>
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[NotifyParentProperty(true)]
		[ClientSideEventArguments("oListbar, oGroup, oEvent")]
		[LocalizedDescription("LD_CSEBeforeGroupCollapsed")]
		[DefaultValue("")]
		public string BeforeGroupCollapsed
		{
			get
			{
				object value = this.ViewState[ "BeforeGroupCollapsed" ];
				return ( value is string ) ? ( ( string )value ) : string.Empty;
			}
			set
			{
				this.ViewState[ "BeforeGroupCollapsed" ] = value;
			}
		}

		/// <summary>
		/// A javascript function or function call that will be invoked when a group has been collapsed.
		/// </summary>
		/// <remarks>
		/// This event will be fired after the Group is collapsed on the client.<br/>
		/// Parameters passed in: oListbar, oGroup, oEvent<br/>
		/// <b>Note:</b> Setting this property removes your AfterGroupCollapsedHandler_[clientID] method defined on the client.
		/// </remarks>
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[NotifyParentProperty(true)]
		[ClientSideEventArguments("oListbar, oGroup, oEvent")]
		[LocalizedDescription("LD_CSEAfterGroupCollapsed")]
		[DefaultValue("")]
		public string AfterGroupCollapsed
		{
			get
			{
				object value = this.ViewState[ "AfterGroupCollapsed" ];
				return ( value is string ) ? ( ( string )value ) : string.Empty;
			}
			set
			{
				this.ViewState[ "AfterGroupCollapsed" ] = value;
			}
		}

		/// <summary>
		/// A javascript function or function call that will be invoked when the mouse cursor passes over a Listbar element.
		/// </summary>
		/// <remarks>
		/// This event will be fired when a Group or Item has been hovered over.<br/>
		/// Parameters passed in: oListbar, oSource, oEvent<br/>
		/// <b>Note:</b> Setting this property removes your MouseOverHandler_[clientID] method defined on the client.
		/// </remarks>
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[NotifyParentProperty(true)]
		[ClientSideEventArguments("oListbar, oSource, oEvent")]
		[LocalizedDescription("LD_CSEMouseOver")]
		[DefaultValue("")]
		public string MouseOver
		{
			get
			{
				object value = this.ViewState[ "MouseOver" ];
				return ( value is string ) ? ( ( string )value ) : string.Empty;
			}
			set
			{
				this.ViewState[ "MouseOver" ] = value;
			}
		}

		/// <summary>
		/// A javascript function or function call that will be invoked when the mouse cursor is moves off a Listbar element.
		/// </summary>
		/// <remarks>
		/// This event will be fired when a Group or Item is no longer hovered over.<br/>
		/// Parameters passed in: oListbar, oSource, oEvent<br/>
		/// <b>Note:</b> Setting this property removes your MouseOutHandler_[clientID] method defined on the client.
		/// </remarks>
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[NotifyParentProperty(true)]
		[ClientSideEventArguments("oListbar, oSource, oEvent")]
		[LocalizedDescription("LD_CSEMouseOut")]
		[DefaultValue("")]
		public string MouseOut
		{
			get
			{
				object value = this.ViewState[ "MouseOut" ];
				return ( value is string ) ? ( ( string )value ) : string.Empty;
			}
			set
			{
				this.ViewState[ "MouseOut" ] = value;
			}
		}
		
		/// <summary>
		/// A javascript function or function call that will be invoked before a group is moved.
		/// </summary>
		/// <remarks>
		/// This event will be fired before the selected Group is moved.<br/>
		/// Parameters passed in: oListbar, oGroup, oEvent<br/>
		/// <b>Note:</b> Setting this property removes your BeforeGroupMoveHandler_[clientID] method defined on the client.
		/// </remarks>
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[NotifyParentProperty(true)]
		[ClientSideEventArguments("oListbar, oGroup, oEvent")]
		[LocalizedDescription("LD_CSEBeforeGroupMove")]
		[DefaultValue("")]
		public string BeforeGroupMove
		{
			get
			{
				object value = this.ViewState[ "BeforeGroupMove" ];
				return ( value is string ) ? ( ( string )value ) : string.Empty;
			}
			set
			{
				this.ViewState[ "BeforeGroupMove" ] = value;
			}
		}

		/// <summary>
		/// A javascript function or function call that will be invoked when a group has been moved.
		/// </summary>
		/// <remarks>
		/// This event will be fired when the selected Group has been successfully moved.<br/>
		/// Parameters passed in: oListbar, oGroup, oEvent<br/>
		/// <b>Note:</b> Setting this property removes your AfterGroupMoveHandler_[clientID] method defined on the client.
		/// </remarks>
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[NotifyParentProperty(true)]
		[ClientSideEventArguments("oListbar, oGroup, oEvent")]
		[LocalizedDescription("LD_CSEAfterGroupMove")]
		[DefaultValue("")]
		public string AfterGroupMove
		{
			get
			{
				object value = this.ViewState[ "AfterGroupMove" ];
				return ( value is string ) ? ( ( string )value ) : string.Empty;
			}
			set
			{
				this.ViewState[ "AfterGroupMove" ] = value;
			}
		}

		/// <summary>
		/// A javascript function or function call that will be invoked when the user attempts to drag a group to a new location.
		/// </summary>
		/// <remarks>
		/// This event will be fired when the user attempts to drag a selected Group to a new location.<br/>
		/// Parameters passed in: oListbar, oGroup, oEvent<br/>
		/// <b>Note:</b> Setting this property removes your MouseDownHandler_[clientID] method defined on the client.
		/// </remarks>
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[NotifyParentProperty(true)]
		[ClientSideEventArguments("oListbar, oGroup, oEvent")]
		[LocalizedDescription("LD_CSEGroupDrag")]
		[DefaultValue("")]
		public string GroupDrag
		{
			get
			{
				object value = this.ViewState[ "GroupDrag" ];
				return ( value is string ) ? ( ( string )value ) : string.Empty;
			}
			set
			{
				this.ViewState[ "GroupDrag" ] = value;
			}
		}


		/// <summary>
		/// A javascript function or function call that will be invoked when a group header has been clicked.
		/// </summary>
		/// <remarks>
		/// This event will be fired when a Group has been clicked.<br/>
		/// Parameters passed in: oListbar, oGroup, oEvent<br/>
		/// <b>Note:</b> Setting this property removes your HeaderClickHandler_[clientID] method defined on the client.
		/// </remarks>
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[NotifyParentProperty(true)]
		[ClientSideEventArguments("oListbar, oGroup, oEvent")]
		[LocalizedDescription("LD_CSEHeaderClick")]
		[DefaultValue("")]
		public string HeaderClick
		{
			get
			{
				object value = this.ViewState[ "HeaderClick" ];
				return ( value is string ) ? ( ( string )value ) : string.Empty;
			}
			set
			{
				this.ViewState[ "HeaderClick" ] = value;
			}
		}

		/// <summary>
		/// A javascript function or function call that will be invoked when a group header has been double clicked.
		/// </summary>
		/// <remarks>
		/// This event will be fired when a <see cref="Group"/> has been double-clicked.<br/>
		/// Parameters passed in: oListbar, oGroup, oEvent<br/>
		/// <b>Note:</b> Setting this property removes your HeaderDoubleClickHandler_[clientID] method defined on the client.
		/// </remarks>
		[Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[NotifyParentProperty(true)]
		[ClientSideEventArguments("oListbar, oGroup, oEvent")]
		[LocalizedDescription("LD_CSEHeaderDoubleClick")]
		[DefaultValue("")]
		public string HeaderDoubleClick
		{
			get
			{
				object value = this.ViewState[ "HeaderDoubleClick" ];
				return ( value is string ) ? ( ( string )value ) : string.Empty;
			}
			set
			{
				this.ViewState[ "HeaderDoubleClick" ] = value;
			}
		}		
		
		#endregion //Events

		#region Base Overrides
		/// <summary>
		/// This is a utility method which marks the objects saved to the ViewState as 
		/// dirty if viewstate tracking has been initiated. The SavaViewState processing
		/// does not take in to account the order of changed objects (in viewstate that
		/// is) so some objects can be lost if not all the child objects get marked as
		/// changed. This method ensures that all the changedt objects remain so.
		/// </summary>
		internal void SetDirty()
		{
			// checking to see if the viewstate has been initialized => and thus changed => and thus saved
			if (this._viewState != null)
			{
				// Keys is enumerated while only dirty flags change. No entry is added or removed,
				// so the enumeration is not invalidated.
				System.Collections.ICollection keys = this._viewState.Keys;
				foreach (String key in keys)
				{
					this._viewState.SetItemDirty(key, true);
				}
			}
		}
		#endregion  // Base Overrides

		#region IStateManager members

		/// <summary>
		/// When implemented by a class, gets a value indicating whether a server control is tracking its view state changes.
		/// </summary>
		/// <returns>
		/// True if a server control is tracking its view state changes; otherwise, false.
		/// </returns>
		bool IStateManager.IsTrackingViewState
		{
			get 
			{
				// Reports the local flag even before the bag exists, because TrackViewState can
				// run first.
				return this.IsTrackingViewState;
			}
		}

		/// <summary>
		/// When implemented by a class, loads the server control view state to the previously saved state.
		/// </summary>
		/// <param name="savedState">An Object that represents the control state to be restored.</param>
		void IStateManager.LoadViewState(object savedState)
		{
			// A null state leaves everything unchanged. Any other state goes through the ViewState
			// property, which creates the bag and starts it tracking if tracking is already on.
			if (savedState != null)
			{
				((IStateManager) this.ViewState).LoadViewState(savedState);
			}
		}

		/// <summary>
		/// When implemented by a class, saves the changes to a server control's view state to an Object
		/// </summary>
		/// <returns>Returns an Object that represents the changes to the server control's view state.</returns>
		object IStateManager.SaveViewState()
		{
			// No bag means no handler was ever touched, or Reset dropped the bag. Null tells the
			// owner there is nothing to store.
			if (this._viewState != null)
			{
				return ((IStateManager) this._viewState).SaveViewState();
			}

			return null;
		}

		/// <summary>
		/// When implemented by a class, causes the server control to track changes to its view state.
		/// </summary>
		void IStateManager.TrackViewState()
		{
			// The flag is set even when no bag exists yet, so a bag created later by the ViewState
			// property starts tracking at once. Without it, later changes would not be saved.
			this.IsTrackingViewState = true;
			if (this._viewState != null)
			{
				((IStateManager) this._viewState).TrackViewState();
			}
		}
		#endregion // IStateManager members


		#region IStateManager related Properties and Methods


		/// <summary>
		/// Is the component in the state of tracking viewstate
		/// </summary>
		protected bool IsTrackingViewState
		{
			get
			{
				return this.isTrackingViewState;
			}
			set
			{
				this.isTrackingViewState = value;
			}
		}

		/// <summary>
		/// Provides all the properties that need to be persisted in the view state
		/// </summary>
		[Browsable(false),  DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		protected StateBag ViewState
		{
			get
			{
				if (this._viewState == null)
				{
					// The false argument makes keys case-sensitive, so "MouseOver" and "mouseover"
					// are different entries.
					this._viewState = new StateBag(false);

					// Keeps a lazily created bag consistent with the object's tracking state.
					// Values set after tracking starts are then marked dirty and saved.
					if (this.IsTrackingViewState)
					{
						((IStateManager) this._viewState).TrackViewState();
					}
				}
				return _viewState;
			}
		}

		/// <summary>
		/// Returns a string representation of the ClientSideEvents object.
		/// </summary>
		public override string ToString()
		{
			// Gives an empty string when no handler is set and a localized marker otherwise. A
			// missing resource falls back to empty.
			string result = string.Empty;
			if( !this.IsEmpty() )  
			{
				try 
				{
					result = Infragistics.WebUI.UltraWebListbar.SR.GetString( "ToString_HasData" );
				}
				catch( System.Resources.MissingManifestResourceException ) 
				{
				}
			}
			
			return result;
		}

		/// <summary>
		/// Resets all client side events.
		/// </summary>
		internal void Reset()
		{
			// Dropping the whole bag clears every handler at once. The next read creates a fresh
			// bag, and the next save returns null.
			this._viewState = null;
		}	
	
		/// <summary>
		/// Reads through the ViewState property, so calling it creates an empty bag as a side
		/// effect. The list must be extended whenever a handler property is added.
		/// </summary>
		internal bool IsEmpty()
		{
			return this.AfterGroupCollapsed.Length == 0 &&
				   this.AfterGroupExpanded.Length == 0 &&
				   this.AfterGroupMove.Length == 0 &&
				   this.AfterGroupSelected.Length == 0 &&
				   this.AfterItemSelected.Length == 0 &&
				   this.BeforeGroupCollapsed.Length == 0 &&
				   this.BeforeGroupExpanded.Length == 0 &&
				   this.BeforeGroupMove.Length == 0 &&
				   this.BeforeGroupSelected.Length == 0 &&
				   this.BeforeItemSelected.Length == 0 &&
				   this.GroupDrag.Length == 0 &&
				   this.HeaderClick.Length == 0 &&
				   this.HeaderDoubleClick.Length == 0 &&
				   this.InitializeListbar.Length == 0 &&
				   this.MouseOut.Length == 0 &&
				   this.MouseOver.Length == 0;
		}
		#endregion // IStateManager related Properties and Methods
	}
}
