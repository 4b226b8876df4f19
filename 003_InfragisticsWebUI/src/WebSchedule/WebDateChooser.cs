using System;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Globalization;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.WebDropDown;
using Infragistics.WebUI.WebSchedule.Util;

namespace Infragistics.WebUI.WebSchedule
{
	/// <summary>
	/// The date chooser: a date with a drop-down <see cref="WebCalendar"/> that holds it. The
	/// calendar's value and month events are raised again by the chooser.
	/// </summary>
	[LicenseProvider(typeof(UltraLicenseProvider))]
	[UltraLicense("WebDateChooser")]
	[Designer(AssemblyRef.Designer)]
	public class WebDateChooser : WebControl, IPostBackDataHandler
	{
		internal WebCalendar calendar;
		private WebDateChooserClientSideEvents clientSideEvents;
		private WebDateChooserAutoPostBack autoPostBack;
		private DropButton dropButton;

		/// <summary>
		/// Initializes a new <see cref="WebDateChooser"/>
		/// </summary>
		public WebDateChooser()
		{
			LicenseManager.Validate(typeof(WebDateChooser), this);
		}

		/// <summary>
		/// Raised when posted client state selects another date.
		/// </summary>
		public event ValueChangedHandler ValueChanged;

		/// <summary>
		/// Raised when posted client state shows another month in the calendar.
		/// </summary>
		public event VisibleMonthChangedHandler VisibleMonthChanged;

		/// <summary>
		/// The chosen date, kept as the calendar's selected date.
		/// </summary>
		[LinkedEvent("RaiseValueChanged")]
		public DateTime Value
		{
			get { return this.Calendar.SelectedDate; }
			set { this.Calendar.SelectedDate = value; }
		}

		/// <summary>
		/// The calendar that drops down; a child control, so its state is kept with the page.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		public WebCalendar Calendar
		{
			get
			{
				if (this.calendar == null)
				{
					this.calendar = new WebCalendar();
					this.calendar.ValueChanged += new ValueChangedEventHandler(this.OnCalendarValueChanged);
					this.calendar.VisibleMonthChanged += new VisibleMonthChangedHandler(this.OnCalendarVisibleMonthChanged);
					this.Controls.Add(this.calendar);
				}
				return this.calendar;
			}
		}

		/// <summary>
		/// The names of the client-side functions called on the chooser's and its calendar's events.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		public WebDateChooserClientSideEvents ClientSideEvents
		{
			get
			{
				if (this.clientSideEvents == null)
					this.clientSideEvents = new WebDateChooserClientSideEvents(this);
				return this.clientSideEvents;
			}
		}

		/// <summary>
		/// Whether a change of the value or the calendar's month posts the page back.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		public WebDateChooserAutoPostBack AutoPostBack
		{
			get
			{
				if (this.autoPostBack == null)
					this.autoPostBack = new WebDateChooserAutoPostBack(this);
				return this.autoPostBack;
			}
		}

		/// <summary>
		/// The images and styles of the drop-down button.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		public DropButton DropButton
		{
			get
			{
				if (this.dropButton == null)
				{
					this.dropButton = new DropButton();
					this.dropButton.owner = this;
				}
				return this.dropButton;
			}
		}

		/// <summary>
		/// Linked to <see cref="Value"/> and the calendar's selected date in posted client state.
		/// </summary>
		public bool RaiseValueChanged(object value)
		{
			return this.Calendar.RaiseValueChanged(value);
		}

		/// <summary>
		/// Linked to the calendar's visible month in posted client state.
		/// </summary>
		public bool RaiseVisibleMonthChanged(object value)
		{
			return this.Calendar.RaiseVisibleMonthChanged(value);
		}

		private void OnCalendarValueChanged(object sender, ValueChangedEventArgs e)
		{
			if (this.ValueChanged != null)
				this.ValueChanged(this, e);
		}

		private void OnCalendarVisibleMonthChanged(object sender, VisibleMonthChangedEventArgs e)
		{
			if (this.VisibleMonthChanged != null)
				this.VisibleMonthChanged(this, e);
		}

		/// <summary>
		/// Writes the text input that shows the value as a date, then the field that carries the
		/// client state XML, posted back under the chooser's name, before the calendar.
		/// </summary>
		protected override void RenderContents(HtmlTextWriter writer)
		{
			writer.AddAttribute(HtmlTextWriterAttribute.Type, "text");
			writer.AddAttribute(HtmlTextWriterAttribute.Name, this.UniqueID + "_input");
			writer.AddAttribute(HtmlTextWriterAttribute.Value, this.Value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture));
			writer.RenderBeginTag(HtmlTextWriterTag.Input);
			writer.RenderEndTag();
			writer.AddAttribute(HtmlTextWriterAttribute.Type, "hidden");
			writer.AddAttribute(HtmlTextWriterAttribute.Name, this.UniqueID);
			writer.RenderBeginTag(HtmlTextWriterTag.Input);
			writer.RenderEndTag();
			base.RenderContents(writer);
		}

		/// <summary>
		/// A date typed in the text input becomes the value (the input shows no time of day, so a
		/// value's own date left as it was changes nothing); then the client state is applied.
		/// </summary>
		bool IPostBackDataHandler.LoadPostData(string postDataKey, NameValueCollection postCollection)
		{
			DateTime typed;
			if (DateTime.TryParse(postCollection[postDataKey + "_input"], CultureInfo.InvariantCulture, DateTimeStyles.None, out typed) && typed != this.Value.Date)
				this.RaiseValueChanged(typed);
			WebCalendar.LoadClientState(this, postDataKey, postCollection);
			return false;
		}

		void IPostBackDataHandler.RaisePostDataChangedEvent()
		{
		}

		/// <summary>
		/// The client-side events, the postback settings and the drop button keep their own
		/// bags, saved beside the control's.
		/// </summary>
		protected override void TrackViewState()
		{
			base.TrackViewState();
			this.ClientSideEvents.TrackViewState();
			((IStateManager)this.AutoPostBack).TrackViewState();
			((IStateManager)this.DropButton).TrackViewState();
		}

		protected override object SaveViewState()
		{
			return new object[] { base.SaveViewState(), this.ClientSideEvents.SaveViewState(),
				((IStateManager)this.AutoPostBack).SaveViewState(), ((IStateManager)this.DropButton).SaveViewState() };
		}

		protected override void LoadViewState(object savedState)
		{
			object[] state = (object[])savedState;
			base.LoadViewState(state[0]);
			this.ClientSideEvents.LoadViewState(state[1]);
			((IStateManager)this.AutoPostBack).LoadViewState(state[2]);
			((IStateManager)this.DropButton).LoadViewState(state[3]);
		}
	}
}
