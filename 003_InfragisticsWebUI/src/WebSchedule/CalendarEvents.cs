using System;
using System.ComponentModel;
using System.Web.UI;
using Infragistics.WebUI.Design;


namespace Infragistics.WebUI.WebSchedule
{
	#region CalendarClientSideEvents

	/// <summary>
	/// Contains client script details for <see cref="WebCalendar"/> events
	/// </summary>
	public class CalendarClientSideEvents : IStateManager
	{
		#region local members

		/// <summary>
		/// Single-letter keys keep the saved page state small. Each event needs its own key, and a
		/// key must not change, or state saved on an earlier request will load into the wrong
		/// handler name.
		/// </summary>
		internal const string InitializeCalendarID	= "A";
		internal const string DateClickedID			= "B";
		internal const string MonthChangedID		= "C";
		internal const string MonthChangingID		= "D";
		internal const string ValueChangedID		= "E";
		internal const string ValueChangingID		= "F";
		internal const string RenderDayID			= "G";

        /// <summary>
        /// The editor is named by type name in a string. It is resolved through the Editor
        /// attribute rather than by a compile-time type reference.
        /// </summary>
        private const string ClientSideEventEditor = "Infragistics.WebUI.Design.ClientSideEventEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";

		internal bool isTrackingViewState = false;
		internal StateBag viewState = null;

		#endregion //local members

		#region Constructor
		/// <summary>
		/// Initializes a new <see cref="CalendarClientSideEvents"/>
		/// </summary>
		public CalendarClientSideEvents()
		{
		}

		/// <summary>
		/// Internal ctor which may be initialized to save state
		/// </summary>
		internal CalendarClientSideEvents(bool isTrack)
		{
			// Passing true starts tracking at once, so every handler name set afterwards is marked
			// dirty and saved.
			if (isTrack)
				((IStateManager)this).TrackViewState();
		}
		#endregion //Constructor

		#region Public Methods

		#endregion //Public Methods

		#region Public Properties

		#region InitializeCalendar
		/// <summary>
		/// Returns (or sets) a string specifying the name of the client side function to be called when the WebCalendar is created. 
		/// Make sure that the function named in this property is defined on the client, the WebCalendar will not attempt to create 
		/// or execute it.
		/// </summary>
		/// <value>string</value>
		[LocalizedDescription("LD_CalendarClientSideEvents_InitializeCalendar")]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		[ClientSideEventArguments("oCalendar")]
		[NotifyParentProperty(true)]
		[DefaultValue("")]
		public string InitializeCalendar
		{
			get 
			{
				object o = this.ViewState[ CalendarClientSideEvents.InitializeCalendarID ];

				// A missing key or a value that is not a string reads as an empty string. Callers
				// can test Length without a null check, and the default matches DefaultValue("").
				return (o is string) ? (string)o : string.Empty;
			}
			set 
			{
				this.ViewState[ CalendarClientSideEvents.InitializeCalendarID ] = value;
			}
		}
		#endregion //InitializeCalendar

		#region DateClicked
		/// <summary>
		/// Returns (or sets) a string specifying the name of the client side function to be called when a day is clicked in the WebCalendar
		/// </summary>
		/// <value>string</value>
		[LocalizedDescription("LD_CalendarClientSideEvents_DateClicked")]
		[ClientSideEventArguments("oCalendar, oDate, oEvent")]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		[NotifyParentProperty(true)]
		[DefaultValue("")]
		public string DateClicked
		{
			get 
			{
				object o = this.ViewState[ CalendarClientSideEvents.DateClickedID ];

				return (o is string) ? (string)o : string.Empty;
			}
			set 
			{
				this.ViewState[ CalendarClientSideEvents.DateClickedID ] = value;
			}	
		}
		#endregion //DateClicked

		#region MonthChanged
		/// <summary>
		/// Returns (or sets) a string specifying the name of the client side function to be called after the month in the WebCalendar is changed
		/// </summary>
		/// <value>string</value>
		[LocalizedDescription("LD_CalendarClientSideEvents_MonthChanged")]
		[ClientSideEventArguments("oCalendar, oDate, oEvent")]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		[NotifyParentProperty(true)]
		[DefaultValue("")]		
		public string MonthChanged
		{
			get 
			{
				object o = this.ViewState[ CalendarClientSideEvents.MonthChangedID ];

				return (o is string) ? (string)o : string.Empty;
			}
			set 
			{
				this.ViewState[ CalendarClientSideEvents.MonthChangedID ] = value;
			}		
		}
		#endregion //MonthChanged

		#region MonthChanging
		/// <summary>
		/// Returns (or sets) a string specifying the name of the client side function to be called before the month in the WebCalendar is changed
		/// </summary>
		/// <value>string</value>
		[LocalizedDescription("LD_CalendarClientSideEvents_MonthChanging")]
		[ClientSideEventArguments("oCalendar, oDate, oEvent")]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		[NotifyParentProperty(true)]
		[DefaultValue("")]	
		public string MonthChanging
		{
			get 
			{
				object o = this.ViewState[ CalendarClientSideEvents.MonthChangingID ];

				return (o is string) ? (string)o : string.Empty;
			}
			set 
			{
				this.ViewState[ CalendarClientSideEvents.MonthChangingID ] = value;
			}		
		}
		#endregion //MonthChanging

		#region ValueChanged
		/// <summary>
		/// Returns (or sets) a string specifying the name of the client side function to be called after a different day (other than the present day) is selected in the WebCalendar.
		/// </summary>
		/// <value>string</value>
		[LocalizedDescription("LD_CalendarClientSideEvents_ValueChanged")]
		[ClientSideEventArguments("oCalendar, oDate, oEvent")]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		[NotifyParentProperty(true)]
		[DefaultValue("")]
		public string ValueChanged
		{
			get 
			{
				object o = this.ViewState[ CalendarClientSideEvents.ValueChangedID ];

				return (o is string) ? (string)o : string.Empty;
			}
			set 
			{
				this.ViewState[ CalendarClientSideEvents.ValueChangedID ] = value;
			}		
		}
		#endregion //ValueChanged

		#region ValueChanging
		/// <summary>
		/// Returns (or sets) a string specifying the name of the client side function to be called before a different day (other than the present day) is selected in the WebCalendar.
		/// </summary>
		/// <value>string</value>
		[LocalizedDescription("LD_CalendarClientSideEvents_ValueChanging")]
		[ClientSideEventArguments("oCalendar, oDate, oEvent")]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		[NotifyParentProperty(true)]
		[DefaultValue("")]
		public string ValueChanging
		{
			get 
			{
				object o = this.ViewState[ CalendarClientSideEvents.ValueChangingID ];

				return (o is string) ? (string)o : string.Empty;
			}
			set 
			{
				this.ViewState[ CalendarClientSideEvents.ValueChangingID ] = value;
			}		
		}
		#endregion //ValueChanging

		#region RenderDay
		/// <summary>
		/// Returns (or sets) a string specifying the name of the client side function to be called after a date is rendered in the WebCalendar
		/// </summary>
		/// <value>string</value>
		[LocalizedDescription("LD_CalendarClientSideEvents_RenderDay")]
		[Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
		[ClientSideEventArguments("oCalendar, oDay, oEvent")]
		[NotifyParentProperty(true)]
		[DefaultValue("")]
		public string RenderDay
		{
			get 
			{
				object o = this.ViewState[ CalendarClientSideEvents.RenderDayID ];

				return (o is string) ? (string)o : string.Empty;
			}
			set 
			{
				this.ViewState[ CalendarClientSideEvents.RenderDayID ] = value;
			}		
		}
		#endregion //RenderDay
        
		#endregion //Public Properties

		#region Base class overrides

		#region ToString

		/// <summary>
		/// Returns a string describing the event settings if any events have been set
		/// </summary>
		/// <returns>A string describing the event settings of the WebCalendar</returns>
		public override string ToString()
		{
			string str = String.Empty;
			if (HasData())
			{
				try
				{
					// The result is empty when no handler is set. It is also empty when the
					// resource string cannot be found, because that exception is swallowed.
					str = SR.GetString("ToString_HasData");
				}
				catch(System.Resources.MissingManifestResourceException) 
				{
				}
			}
			return str;
		}

		#endregion //ToString

		#endregion //Base class overrides

		#region Non-public Methods

		#region Reset
		/// <summary>
		/// Resets all properties to their default values.
		/// </summary>
		public void Reset() 
		{
			// Clearing drops every handler name, so all getters fall back to the empty string.
			// With no bag there is nothing to clear.
			if (this.viewState != null)
				this.viewState.Clear();
		}
		#endregion //Reset

		#region HasData
		internal bool HasData()
		{
			// This check reads the field rather than the ViewState property. That way, asking an
			// untouched instance for data returns false without creating an empty bag.
			if (!CalendarClientSideEvents.IsDataPossible(this))
				return false;

			// Each getter treats a missing entry as empty, so this is true only if at least one
			// handler name is not empty.
			return this.InitializeCalendar.Length > 0
				|| this.DateClicked.Length > 0
				|| this.MonthChanged.Length > 0
				|| this.MonthChanging.Length > 0
				|| this.ValueChanged.Length > 0
				|| this.ValueChanging.Length > 0
				|| this.RenderDay.Length > 0;
		}
		#endregion //HasData

		#region Copy
		/// <summary>
		/// Copies the settings of the specified <b>CalendarClientSideEvents</b> to this instance.
		/// </summary>
		/// <param name="evts">The <b>CalendarClientSideEvents</b> whose property values are to be copied</param>
		public void Copy( CalendarClientSideEvents evts )
		{
			// A null source, or one with no bag or an empty bag, leaves this instance unchanged.
			if (!CalendarClientSideEvents.IsDataPossible(evts) )
				return;

			// This is a merge, not a replace. Only handler names that are not empty overwrite this
			// instance, so an empty name in the source never clears an existing one. For example,
			// with target DateClicked "a" and source DateClicked "", the target keeps "a".
			string str = evts.InitializeCalendar;
			if ( str.Length > 0 )
				this.InitializeCalendar = str;
			str = evts.DateClicked;
			if ( str.Length > 0 )
				this.DateClicked = str;
			str = evts.MonthChanged;
			if ( str.Length > 0 )
				this.MonthChanged = str;
			str = evts.MonthChanging;
			if ( str.Length > 0 )
				this.MonthChanging = str;
			str = evts.ValueChanged;
			if ( str.Length > 0 )
				this.ValueChanged = str;
			str = evts.ValueChanging;
			if ( str.Length > 0 )
				this.ValueChanging = str;
			str = evts.RenderDay;
			if ( str.Length > 0 )
				this.RenderDay = str;		
		}
		#endregion //Copy

		#region IsDataPossible
		internal static bool IsDataPossible(CalendarClientSideEvents evts)
		{
			return  evts != null
				&& evts.viewState != null
				&& evts.viewState.Count > 0;		
		}
		#endregion //IsDataPossible

		// Track view state so we can serialize on the PropertyGrid.
		//
		#region ViewState
		internal StateBag ViewState
		{
			get 
			{
				if (this.viewState == null)
				{
					// The bag is created only on first use. Its keys are case-sensitive, so the
					// single-letter IDs must be matched exactly.
					this.viewState = new StateBag(false);

					// If tracking began before the bag existed, the new bag must start tracking
					// too. Otherwise values set later are not marked dirty and are left out of the
					// saved state.
					if (this.isTrackingViewState)
						((IStateManager)this.viewState).TrackViewState();
				}

				return this.viewState;
			}
		}
		#endregion //ViewState

		#endregion //Non-public Methods		

		#region IStateManager Members

		#region IsTrackingViewState
		bool IStateManager.IsTrackingViewState
		{
			get 
			{
				return this.isTrackingViewState;
			}
		}
		#endregion //IsTrackingViewState

		#region LoadViewState
		/// <summary>
		/// Loading goes through the property, so the bag is created if needed before the saved
		/// state is applied.
		/// </summary>
		void IStateManager.LoadViewState(object savedState)
		{
			((IStateManager)this.ViewState).LoadViewState(savedState);
		}
		#endregion //LoadViewState

		#region SaveViewState
		object IStateManager.SaveViewState()
		{
			// Returns null when no bag was ever created, so nothing is written to the page for
			// unused events.
			return this.viewState != null ? ((IStateManager)this.viewState).SaveViewState() : null;
		}
		#endregion //SaveViewState

		#region TrackViewState
		void IStateManager.TrackViewState()
		{
			// Repeated calls do nothing. The bag is switched to tracking only if it already
			// exists; otherwise the ViewState getter does it on creation.
			if (this.isTrackingViewState)
				return;

			this.isTrackingViewState = true;

			if (this.viewState != null)
				((IStateManager)this.viewState).TrackViewState();
		}
		#endregion //TrackViewState

		#endregion // IStateManager Members
	}
	#endregion //CalendarClientSideEvents

	#region Callback Events

	#region VisibleMonthChangedEventArgs class
	/// <summary>
	/// Provides data for changed visible month events.
	/// </summary>
	public class VisibleMonthChangedEventArgs : ValueChangedEventArgs
	{
		#region Constructor
		/// <summary>
		/// The month-change data reuses the selected-date layout: value and oldValue hold the new
		/// and previous dates of the visible month.
		/// </summary>
		internal VisibleMonthChangedEventArgs(WebCalendar calendar, DateTime value, DateTime oldValue) : base (calendar, value, oldValue)
		{
		}
		#endregion //Constructor
	}
	#endregion //VisibleMonthChangedEventArgs class

	#region ValueChangedEventArgs class
	/// <summary>
	/// Provides data for changed value events.
	/// </summary>
	public class ValueChangedEventArgs : EventArgs
	{
		#region Private Vars
		private WebCalendar	calendar;
		private DateTime	oldValue;
		private DateTime	value;
		private bool		cancel;
		#endregion // Private Vars

		#region Constructor
		internal ValueChangedEventArgs(WebCalendar calendar, DateTime value, DateTime oldValue)
		{	
			this.calendar	= calendar; 
			this.oldValue	= oldValue; 
			this.value		= value;	
		}
		#endregion // Constructor

		#region Properties
		/// <summary>
		/// Returns a WebCalendar.
		/// </summary>
		public WebCalendar Calendar
		{
			get
			{
				return calendar;
			}
		}
		/// <summary>
		/// Returns old value - Date.
		/// </summary>
		public DateTime OldValue
		{
			get
			{
				return oldValue;
			}
		}
		/// <summary>
		/// Gets or sets the current value - Date.
		/// </summary>
		public DateTime Value
		{
			get
			{
				return value;
			}
			// Value can be replaced by a handler, so the date after the event may differ from the
			// one passed to the constructor.
			set
			{
				this.value = value;
			}
		}
		/// <summary>
		/// Sets the cancelable status.
		/// </summary>
		public bool Cancel 	
		{
			get
			{
				return cancel;
			}
			// Handlers set this flag to ask that the change not take effect. Its default is false.
			set
			{
				cancel = value;
			}
		}
		#endregion // Properties
	}
	/// <summary>
	/// Represents the method that will handle changed value events.
	/// </summary>
	public delegate void ValueChangedEventHandler(object sender, ValueChangedEventArgs e);
	#endregion // ValueChangedEventArgs class
	#endregion // Callback Events

	#region CalendarAutoPostBack
	/// <summary>
	/// Returns (or sets) settings that determine whether a postback will occur when any aspect of the <see cref="WebCalendar"/> has changed. 
	/// </summary>
	public class CalendarAutoPostBack
	{
		#region Constructor
		/// <summary>
		/// Initializes a new <see cref="CalendarAutoPostBack"/>
		/// </summary>
		/// <param name="owner">Containing <see cref="WebCalendar"/></param>
		public CalendarAutoPostBack(WebCalendar owner)
		{
			// A null owner is rejected here because every property reads the owner's bag and would
			// otherwise fail later.
			if (owner == null)
				throw new ArgumentException("Null parameter in constructor of CalendarAutoPostBack is not allowed");
			
			this.owner = owner;
		}
		#endregion Constructor	
	
		#region Local Definitions
		internal const string MonthChangedID = "MonthID";
		internal const string ValueChangedID = "ValueID";

		private WebCalendar owner;
		#endregion Local Definitions

		#region Non-public Properties	

		#region ViewState

		/// <summary>
		/// These settings have no bag of their own and live in the owner's bag. Their keys must not
		/// collide with any other key the owner stores there.
		/// </summary>
		private StateBag ViewState 
		{
			get { return this.owner.GetBag();}
		}

		#endregion

		#endregion   
    
		#region Public Properties	
	
		#region ValueChanged
		/// <summary>
		/// Returns (or sets) a value indicating whether a postback is generated when the selected date in the <see cref="WebCalendar"/> has changed.
		/// </summary>
		[LocalizedDescription("LD_CalendarAutoPostBack_ValueChanged")]
		[NotifyParentProperty(true)]
		[DefaultValue(false)]
		public bool ValueChanged
		{
			get 
			{
				object o = this.ViewState[ CalendarAutoPostBack.ValueChangedID ];

				// An absent or non-bool entry reads as false, which matches DefaultValue(false).
				return (o is bool) ? (bool)o : false;
			}
			set 
			{
				this.ViewState[ CalendarAutoPostBack.ValueChangedID ] = value;
			}		
		}
		#endregion //ValueChanged

		#region VisibleMonthChanged
		/// <summary>
		/// Returns (or sets) a value indicating whether a postback is generated when the a different month is displayed in the <see cref="WebCalendar"/> has changed.
		/// </summary>
		[LocalizedDescription("LD_CalendarAutoPostBack_VisibleMonthChanged")]
		[NotifyParentProperty(true)]
		[DefaultValue(false)]
		public bool VisibleMonthChanged
		{
			get 
			{
				object o = this.ViewState[ CalendarAutoPostBack.MonthChangedID ];

				return (o is bool) ? (bool)o : false;
			}
			set 
			{
				this.ViewState[ CalendarAutoPostBack.MonthChangedID ] = value;
			}		
		}
		#endregion //VisibleMonthChanged

		#endregion //Public Properties

		#region Base Class Overrides

		#region ToString
		/// <summary>
		/// Gets a string describing the AutoPostBack settings
		/// </summary>
		/// <returns>A string describing the AutoPostBack settings</returns>
		public override string ToString()
		{
			// With both settings true this gives "VisibleMonthChanged, ValueChanged"; with neither
			// it gives an empty string.
			string str = string.Empty;
			if (this.VisibleMonthChanged)
				str = "VisibleMonthChanged";
			if (this.ValueChanged)
			{
				if (str.Length > 0)
					str += ", ";

				str += "ValueChanged";
			}
			return str;
		}
		#endregion //ToString

		#endregion //Base Class Overrides
	
		#region Non-Public Methods

		#region Reset

		/// <summary>
		/// Resets values of properties to their default values.
		/// </summary>
		public void Reset( )
		{
			// The keys are removed rather than set to false, so the getters fall back to their
			// defaults and nothing extra stays in the owner's bag.
			if ( null != this.ViewState[ CalendarAutoPostBack.MonthChangedID ] )
				this.ViewState.Remove( CalendarAutoPostBack.MonthChangedID );
			if ( null != this.ViewState[ CalendarAutoPostBack.ValueChangedID ] )
				this.ViewState.Remove( CalendarAutoPostBack.ValueChangedID );
		}

		#endregion // Reset

		#region HasData
		internal bool HasData()
		{
			return this.VisibleMonthChanged
				|| this.ValueChanged;
		}
		#endregion //HasData
	
		#endregion //Non-Public Methods	
	}
	#endregion //CalendarAutoPostBack
}
