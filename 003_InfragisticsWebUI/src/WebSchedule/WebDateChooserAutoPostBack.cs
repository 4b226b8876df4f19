using System.ComponentModel;
using System.Web.UI;

using Infragistics.WebUI.Shared;
using Infragistics.WebUI.Design;

namespace Infragistics.WebUI.WebSchedule {
	/// <summary>
	/// WebDateChooserAutoPostBack contains the settings for when the 
	/// drop-down should return information to the Web server.
	/// </summary>
    public class WebDateChooserAutoPostBack : IStateManager
    {
        /// <summary>
        /// Once set, it makes a StateBag created later start tracking immediately, so values
        /// assigned after TrackViewState are still saved.
        /// </summary>
        bool isTrackingViewState;
        StateBag _viewState;
        private WebDateChooser dateChooser;

        /// <summary>
        /// With this constructor there is no chooser, so CalendarMonthChanged is kept here only.
        /// </summary>
        public WebDateChooserAutoPostBack() : base() {}

		/// <summary>
		/// Initializes a new instance of the 
		/// <see cref="WebDateChooserAutoPostBack"/> class.
		/// </summary>
        public WebDateChooserAutoPostBack(WebDateChooser dateChooser) : base() {
            this.dateChooser = dateChooser;
        }

		/// <summary>
		/// Gets or sets whether a selected item is returned to the Web server.
		/// </summary>
        [LocalizedDescription("LD_WebDateChooserAutoPostBack_P_ValueChanged")]        
        [NotifyParentProperty(true), DefaultValue(false)]
        public bool ValueChanged
        {
            get
            {
                // Unset means false; the cast assumes only bools are ever stored under this key.
                return ViewState["ValueChanged"] == null ? false : (bool)ViewState["ValueChanged"];
            }

            set
            {
                ViewState["ValueChanged"] = value;                
            }
        }

        /// <summary>
        /// Gets or sets whether a month change invokes a post-back.
        /// </summary>
        [LocalizedDescription("LD_WebDateChooserAutoPostBack_P_CalendarMonthChanged")]        
        [NotifyParentProperty(true), DefaultValue(false)]
        public bool CalendarMonthChanged
        {
            get
            {
                // Unset falls back to the calendar's own VisibleMonthChanged setting, so the two
                // read the same until one is assigned here.
                return ViewState["CalendarMonthChanged"] == null ? dateChooser != null && dateChooser.Calendar.AutoPostBack.VisibleMonthChanged : (bool)ViewState["CalendarMonthChanged"];
            }

            set
            {
                // Writes both the calendar setting and this bag, keeping them in step; assigning
                // the calendar setting directly afterwards is hidden by the stored value here.
                ViewState["CalendarMonthChanged"] = value;
                if (dateChooser != null)
                    dateChooser.Calendar.AutoPostBack.VisibleMonthChanged = value;
            }
        }
        
        /// <summary>
        /// Returns the string representation of this object.
        /// </summary>
        public override string ToString()
        {
            string s = string.Empty;

            // Output is space-separated flag names, e.g. "ValueChanged CalendarMonthChanged" when
            // both are on, or empty when neither is.
            if (ValueChanged)
                s = "ValueChanged";
            if (CalendarMonthChanged)
            {
                if (s.Length > 0)
                    s += " ";
                s += "CalendarMonthChanged";
            }
            return s;
        }
        
        #region IStateManager Members

        /// <summary>
        /// Indicates whether the object is tracking its view state changes.
        /// </summary>
        protected bool IsTrackingViewState 
        {
            get
            {
                return isTrackingViewState;
            }
            set 
            {
                isTrackingViewState = value;
            }
        }

        /// <summary>
        /// Gets the <see cref="StateBag"/> that contains the view state of this object.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        protected StateBag ViewState 
        {
            get
            {
                if ( _viewState == null ) 
                {
                    // Keys are case-sensitive; the bag is created lazily so an untouched object
                    // saves nothing.
                    _viewState = new StateBag( false );
                    if ( IsTrackingViewState ) 
                        ((IStateManager)_viewState).TrackViewState();
                }
                return _viewState; 
            }
        }
                
        bool IStateManager.IsTrackingViewState 
        {
            get { return IsTrackingViewState; }
        }

        void IStateManager.LoadViewState(object savedState) 
        {
            // Null means nothing was saved, so no bag is created for it.
            if ( savedState != null )
                ((IStateManager)ViewState).LoadViewState(savedState);
        }
        
        object IStateManager.SaveViewState()
        {
            object lResult = null;
            // Tests the field, not the property, so saving never creates an empty bag; the result
            // is null when nothing was set.
            if ( _viewState != null )
                lResult = ((IStateManager)ViewState).SaveViewState();
            return lResult;
        }

        void IStateManager.TrackViewState() 
        {
            // Repeat calls do nothing, so the bag is told to track only once.
            if ( IsTrackingViewState )
                return;
            IsTrackingViewState = true;
            if ( _viewState != null )
                ((IStateManager)_viewState).TrackViewState();
        }

        #endregion
	}
}
