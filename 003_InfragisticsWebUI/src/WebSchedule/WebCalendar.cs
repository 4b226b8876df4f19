using System;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Web.UI;
using System.Xml;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.WebSchedule.Util;

namespace Infragistics.WebUI.WebSchedule
{
	/// <summary>
	/// The calendar. It keeps its selected date and visible month, and raises ValueChanged and
	/// VisibleMonthChanged when posted client state changes them.
	/// </summary>
	[LicenseProvider(typeof(UltraLicenseProvider))]
	[UltraLicense("WebCalendar")]
	public class WebCalendar : CalendarBase, IPostBackDataHandler
	{
		private CalendarClientSideEvents clientSideEvents;
		private CalendarAutoPostBack autoPostBack;
		private DateTime? shownMonth;

		/// <summary>
		/// Initializes a new <see cref="WebCalendar"/>
		/// </summary>
		public WebCalendar()
		{
			LicenseManager.Validate(typeof(WebCalendar), this);
		}

		/// <summary>
		/// Raised when posted client state selects another date.
		/// </summary>
		public event ValueChangedEventHandler ValueChanged;

		/// <summary>
		/// Raised when posted client state shows another month.
		/// </summary>
		public event VisibleMonthChangedHandler VisibleMonthChanged;

		/// <summary>The date selected on the Calendar; today until one is set.</summary>
		[LinkedEvent("RaiseValueChanged")]
		public override DateTime SelectedDate
		{
			get
			{
				object o = this.ViewState["SelectedDate"];
				return (o is DateTime) ? (DateTime)o : base.SelectedDate;
			}
			set
			{
				this.ViewState["SelectedDate"] = value;
			}
		}

		/// <summary>
		/// A date in the month that the calendar shows; the selected date until one is set.
		/// </summary>
		[LinkedEvent("RaiseVisibleMonthChanged")]
		public DateTime VisibleMonth
		{
			get
			{
				object o = this.ViewState["VisibleMonth"];
				return (o is DateTime) ? (DateTime)o : this.SelectedDate;
			}
			set
			{
				this.ViewState["VisibleMonth"] = value;
			}
		}

		/// <summary>
		/// The names of the client-side functions called on the calendar's events.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		public CalendarClientSideEvents ClientSideEvents
		{
			get
			{
				if (this.clientSideEvents == null)
					this.clientSideEvents = new CalendarClientSideEvents(this.IsTrackingViewState);
				return this.clientSideEvents;
			}
		}

		/// <summary>
		/// Whether a change of the date or the month posts the page back.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		public CalendarAutoPostBack AutoPostBack
		{
			get
			{
				if (this.autoPostBack == null)
					this.autoPostBack = new CalendarAutoPostBack(this);
				return this.autoPostBack;
			}
		}

		/// <summary>
		/// Linked to <see cref="SelectedDate"/> in posted client state: raises ValueChanged when the
		/// date differs, and sets the date that the handlers leave unless they cancel.
		/// </summary>
		public bool RaiseValueChanged(object value)
		{
			DateTime oldValue = this.SelectedDate;
			if ((DateTime)value != oldValue)
			{
				ValueChangedEventArgs e = new ValueChangedEventArgs(this, (DateTime)value, oldValue);
				if (this.ValueChanged != null)
					this.ValueChanged(this, e);
				if (!e.Cancel)
					this.SelectedDate = e.Value;
			}
			return true;
		}

		/// <summary>
		/// Linked to <see cref="VisibleMonth"/> in posted client state: raises VisibleMonthChanged
		/// when the month differs from the one shown before the state was applied, and sets the
		/// month unless the handlers cancel.
		/// </summary>
		public bool RaiseVisibleMonthChanged(object value)
		{
			DateTime newValue = (DateTime)value, oldValue = this.shownMonth ?? this.VisibleMonth;
			if (newValue.Year != oldValue.Year || newValue.Month != oldValue.Month)
			{
				VisibleMonthChangedEventArgs e = new VisibleMonthChangedEventArgs(this, newValue, oldValue);
				if (this.VisibleMonthChanged != null)
					this.VisibleMonthChanged(this, e);
				if (!e.Cancel)
					this.VisibleMonth = e.Value;
			}
			return true;
		}

		internal StateBag GetBag()
		{
			return this.ViewState;
		}

		/// <summary>
		/// Applies the client state XML posted under the control's name.
		/// </summary>
		internal static void LoadClientState(System.Web.UI.WebControls.WebControl control, string postDataKey, NameValueCollection postCollection)
		{
			string state = postCollection[postDataKey];
			if (state == null || state.Length == 0)
				return;
			XmlDocument doc = new XmlDocument();
			doc.LoadXml(state);
			WebCalendar calendar = control as WebCalendar ?? ((WebDateChooser)control).Calendar;
			calendar.shownMonth = calendar.VisibleMonth;
			ClientStateXmlParser.ProcessXmlData(control, doc.DocumentElement, control);
			calendar.shownMonth = null;
		}

		bool IPostBackDataHandler.LoadPostData(string postDataKey, NameValueCollection postCollection)
		{
			LoadClientState(this, postDataKey, postCollection);
			return false;
		}

		void IPostBackDataHandler.RaisePostDataChangedEvent()
		{
		}

		/// <summary>
		/// The client-side events keep their own bag, saved beside the control's.
		/// </summary>
		protected override void TrackViewState()
		{
			base.TrackViewState();
			((IStateManager)this.ClientSideEvents).TrackViewState();
		}

		protected override object SaveViewState()
		{
			return new object[] { base.SaveViewState(), ((IStateManager)this.ClientSideEvents).SaveViewState() };
		}

		protected override void LoadViewState(object savedState)
		{
			object[] state = (object[])savedState;
			base.LoadViewState(state[0]);
			((IStateManager)this.ClientSideEvents).LoadViewState(state[1]);
		}
	}
}
