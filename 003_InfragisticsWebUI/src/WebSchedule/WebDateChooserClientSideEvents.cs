using System;
using System.ComponentModel;
using System.Web;
using System.Web.UI;
using System.Drawing.Design;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.Design;
using Infragistics.WebUI.WebDropDown;


namespace Infragistics.WebUI.WebSchedule 
{
	/// <summary>
	/// ClientSideEvents contains JavaScript event handlers for the WebDateChooser control.
	/// </summary>
    public class WebDateChooserClientSideEvents : Infragistics.WebUI.WebDropDown.ClientSideEvents
    {

        /// <summary>
        /// Design-time editor is named by assembly-qualified string so this assembly needs no
        /// compile-time reference to the design assembly; the name must match the deployed design
        /// assembly exactly or the editor silently fails to load.
        /// </summary>
        const string ClientSideEventEditor = "Infragistics.WebUI.Design.ClientSideEventEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";

        /// <summary>
        /// Owning control; the Calendar* properties and the calendar half of view state all reach
        /// through it, so it must be non-null before any of those are touched.
        /// </summary>
        WebDateChooser dateChooser;
        
        /// <summary>
		/// Initializes a new instance of the <see cref="WebDateChooserClientSideEvents"/> class.
		/// </summary>
        public WebDateChooserClientSideEvents(WebDateChooser dateChooser) : base()
        {
            this.dateChooser = dateChooser;
        }

        /// <summary>
        /// Calendar events are not stored here; every Calendar* property reads and writes the
        /// calendar's own object, so there is one copy of each handler name.
        /// </summary>
        private CalendarClientSideEvents CalendarEvents
        {
            // Goes through the public Calendar property, unlike SaveViewState, which tests the
            // calendar field for null first.
            get { return dateChooser.Calendar.ClientSideEvents; }
        }

        /// <summary>
        /// Gets or sets the name of the JavaScript function that is called when the dateChooser is initialized.
        /// This event is only valid for up-level clients. When set the event is fired when the dateChooser
        /// has been rendered.
        /// </summary>
        [LocalizedDescription("LD_WebDateChooserClientSideEvents_P_InitializeDateChooser")]
        [NotifyParentProperty(true), DefaultValue("")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [ClientSideEventArguments("oDateChooser")]
        public string InitializeDateChooser
        {
            get
            {
                // A missing key means the handler was never set; the getter returns an empty
                // string rather than null so callers can test Length.
                object o = ViewState["InitializeDateChooser"];
                return o == null ? "" : (string)o;
            }
            set
            {
                ViewState["InitializeDateChooser"] = value;
            }
        }

        /// <summary>
        /// Gets or sets the name of the JavaScript function that is called when the dateChooser loses focus.
        /// This event is only valid for up-level clients. The script function has the following arguments:
        /// <c>oDateChooser</c> - The client WebDateChooser object that fired the event.<br />
        /// <c>dummy</c> - Always <c>null</c><br />
        /// <c>oEvent</c> - The window event object.
        /// </summary>
        [LocalizedDescription("LD_WebDateChooserClientSideEvents_P_OnBlur")]
        [NotifyParentProperty(true), DefaultValue("")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [ClientSideEventArguments("oDateChooser, dummy, oEvent")]
        public string OnBlur
        {
            get
            {
                object o = ViewState["OnBlur"];
                return o == null ? "" : (string)o;
            }
            set
            {
                ViewState["OnBlur"] = value;
            }
        }

        /// <summary>
        /// Gets or sets the name of the JavaScript function that is called when an invalid date was entered into the dateChooser.
        /// This event is only valid for up-level clients. The script function has the following arguments:
        /// <c>oDateChooser</c> - The client WebDateChooser object that fired the event.<br />
        /// <c>oInvalidEventArgs</c> - An object array buffer. Assign the corrected value to <c>oInvalidEventArgs[0]</c>.
        /// <c>oEvent</c> - The window event object.
        /// </summary>
        [LocalizedDescription("LD_WebDateChooserClientSideEvents_P_InvalidDateEntered")]
        [NotifyParentProperty(true), DefaultValue("")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [ClientSideEventArguments("oDateChooser,oInvalidEventArgs,oEvent")]
        public string InvalidDateEntered
        {
            get
            {
                object o = ViewState["InvalidDateEntered"];
                return o == null ? "" : (string)o;
            }
            set
            {
                ViewState["InvalidDateEntered"] = value;
            }
        }

        /// <summary>
        /// Gets or sets the name of the JavaScript function that is called when a day in the Calendar is clicked.
        /// The script function has the following arguments:
        /// <c>oCalendar</c> - The Calendar object containing the item which was selected.<br />
        /// <c>oDate</c> - The date that was clicked.<br />
        /// <c>oEvent</c> - The window event object.
        /// </summary>
        /// <seealso href="fb0022f2-ab12-4533-ae9b-591dcc632d99.htm">ClientSideEvents Basics</seealso>
        [LocalizedDescription("LD_WebDateChooserClientSideEvents_P_CalendarDateClicked")]
        [NotifyParentProperty(true), DefaultValue("")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [ClientSideEventArguments("oCalendar, oDate, oEvent")]
        public string CalendarDateClicked
        {
            // Stored in the calendar's events, not in this object's ViewState, so it persists only
            // through the state[1] slot saved below.
            get { return CalendarEvents.DateClicked; }
            set { CalendarEvents.DateClicked = value; }
        }

        /// <summary>
        /// Gets or sets the name of the JavaScript function that is called when the month of the dateChooser is changed.
        /// The script function has the following arguments:
        /// <c>oCalendar</c> - The Calendar object.<br />
        /// <c>oDate</c> - The new date.<br />
        /// <c>oEvent</c> - The window event object.
        /// </summary>
        /// <seealso href="fb0022f2-ab12-4533-ae9b-591dcc632d99.htm">ClientSideEvents Basics</seealso>
        [LocalizedDescription("LD_WebDateChooserClientSideEvents_P_CalendarMonthChanged")]
        [NotifyParentProperty(true), DefaultValue("")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [ClientSideEventArguments("oCalendar, oDate, oEvent")]
        public string CalendarMonthChanged
        {
            get { return CalendarEvents.MonthChanged; }
            set { CalendarEvents.MonthChanged = value; }
        }

        /// <summary>
        /// Gets or sets the name of the JavaScript function that is called when the month of the dateChooser is changing.
        /// The script function has the following arguments:
        /// <c>oCalendar</c> - The Calendar object.<br />
        /// <c>oDate</c> - The new date.<br />
        /// <c>oEvent</c> - The window event object.
        /// </summary>
        /// <seealso href="fb0022f2-ab12-4533-ae9b-591dcc632d99.htm">ClientSideEvents Basics</seealso>
        [LocalizedDescription("LD_WebDateChooserClientSideEvents_P_CalendarMonthChanging")]
        [NotifyParentProperty(true), DefaultValue("")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [ClientSideEventArguments("oCalendar, oDate, oEvent")]
        public string CalendarMonthChanging
        {
            get { return CalendarEvents.MonthChanging; }
            set { CalendarEvents.MonthChanging = value; }
        }

        /// <summary>
        /// Gets or sets the name of the JavaScript function that is called when the dateChooser value is changed.
        /// The script functions has the following arguments:
        /// <c>oCalendar</c> - The Calendar object.<br />
        /// <c>oDate</c> - The new date.<br />
        /// <c>oEvent</c> - The window event object.
        /// </summary>
        /// <seealso href="fb0022f2-ab12-4533-ae9b-591dcc632d99.htm">ClientSideEvents Basics</seealso>
        [LocalizedDescription("LD_WebDateChooserClientSideEvents_P_CalendarValueChanged")]
        [NotifyParentProperty(true), DefaultValue("")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [ClientSideEventArguments("oCalendar, oDate, oEvent")]
        public string CalendarValueChanged
        {
            get { return CalendarEvents.ValueChanged; }
            set { CalendarEvents.ValueChanged = value; }
        }

        /// <summary>
        /// Gets or sets the name of the JavaScript function that is called when the value of the dateChooser is changing.
        /// The script function has the following arguments:
        /// <c>oCalendar</c> - The Calendar object.<br />
        /// <c>oDate</c> - The new date.<br />
        /// <c>oEvent</c> - The window event object.
        /// </summary>
        /// <seealso href="fb0022f2-ab12-4533-ae9b-591dcc632d99.htm">ClientSideEvents Basics</seealso>
        [LocalizedDescription("LD_WebDateChooserClientSideEvents_P_CalendarValueChanging")]
        [NotifyParentProperty(true), DefaultValue("")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [ClientSideEventArguments("oCalendar, oDate, oEvent")]
        public string CalendarValueChanging
        {
            get { return CalendarEvents.ValueChanging; }
            set { CalendarEvents.ValueChanging = value; }
        }

        /// <summary>
        /// Gets or sets the name of the JavaScript function that is called when each day of the month is rendered.
        /// The script functions has the following arguments:
        /// <c>oCalendar</c> - The Calendar object.<br />
        /// <c>oDay</c> - The js day object being rendered.<br />
        /// <c>oEvent</c> - The window event object.
        /// </summary>
        /// <seealso href="fb0022f2-ab12-4533-ae9b-591dcc632d99.htm">ClientSideEvents Basics</seealso>
        [LocalizedDescription("LD_WebDateChooserClientSideEvents_P_CalendarRenderDay")]
        [NotifyParentProperty(true), DefaultValue("")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [ClientSideEventArguments("oCalendar, oDay, oEvent")]
        public string CalendarRenderDay
        {
            get { return CalendarEvents.RenderDay; }
            set { CalendarEvents.RenderDay = value; }
        }

        /// <summary>
        /// Returns the string representation of this object.
        /// </summary>
        public override string ToString()
        {
            string s = string.Empty;
            // An empty string is returned when nothing is assigned, so the property grid shows no
            // summary text.
            if (HasData()) {
                try {
                    // A missing resource leaves the empty string instead of throwing out of
                    // ToString, which the designer calls freely.
                    s = Design.SR.GetString("ToString_HasData");
                }
                catch (System.Resources.MissingManifestResourceException) {}
            }
            return s;
        }

        // returns true if there are client-side events assigned
        internal bool HasData()
        {
            // The Calendar* handlers live in the calendar's events and are not checked here.
            if (!IsDataPossible(this))
                return false;
            return (AfterCloseUp.Length > 0
                || AfterDropDown.Length > 0
                || BeforeCloseUp.Length > 0
                || OnBlur.Length > 0
                || InvalidDateEntered.Length > 0
                || BeforeDropDown.Length > 0
                || EditKeyDown.Length > 0
                || EditKeyUp.Length > 0
                || InitializeDateChooser.Length > 0
                || TextChanged.Length > 0
                || ValueChanged.Length > 0);
        }

        // Accommodates the fact that the calendar has a ClientSideEvents object also.
        //
        /// <summary>
        /// Restores view-state information from a previous page request that was saved 
        /// by the <see cref="WebDateChooserClientSideEvents.SaveViewState"/> method.
        /// </summary>
        /// <param name="savedState">An object that represents the control state to restore.</param>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override void LoadViewState( object savedState )
        {
            // Cast the savedState object to an object array
            //
            if ( savedState is object[] )
            {
                // Slot 0 is this object's own state and slot 1 is the calendar events' state; the
                // order must match SaveViewState.
                object[] state = (object[])savedState;

                // Ensure that the array holds the parent's state
                if ( state.Length > 0 ) 
                {
                    // The load the state of "this" object using the base class' method
                    base.LoadViewState( state[0] );

                    // Ensure that the array also holds the child's state:
                    //      0 is for the parents values that has already been loaded, and
                    //      1 is for the the child's values (the Calendar)
                    //
                    if ( state.Length > 1 )
                        // Load the Calendar's ClientSideEvents properties
                        ((IStateManager)CalendarEvents).LoadViewState( state[1] );
                }
            }
        }
        
        // Accommodates the fact that the calendar has a ClientSideEvents object also.
        //
        /// <summary>
        /// Saves the current view state of the <see cref="ClientSideEvents"/> 
        /// object to an <see cref="Object"/>.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override object SaveViewState()
        {
            // Create an array for the parent's and child's values
            object[] state = new object[2];

            // Set the parent's state
            state[0] = base.SaveViewState();

            // Ensure that the dateChooser has a calendar
            state[1] = dateChooser != null
                && dateChooser.calendar != null
                ? ((IStateManager)CalendarEvents).SaveViewState()
                : null;

            // Return the array of settings
            return state;
        }

        // Tracks the settings in the Calendar's CalendarClientSideEvents object. 
        /// <summary>
        /// Causes the tracking of view-state changes to the 
        /// server control and all of its child controls.
        /// </summary>
        [EditorBrowsable( EditorBrowsableState.Never )]
        public override void TrackViewState()
        {
            // Call the Base Class method
            base.TrackViewState();

            // Ensure that the dateChooser is set; the calendar's events are tracked even
            // before they hold data, so handlers set later are saved
            if ( dateChooser != null )
                // Call the Calendar's method
                ((IStateManager)CalendarEvents).TrackViewState();
        }

    }
}
