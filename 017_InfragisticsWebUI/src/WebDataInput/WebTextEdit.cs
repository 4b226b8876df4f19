using System.Collections.Specialized;
using System.ComponentModel;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.WebUI.Shared;

namespace Infragistics.WebUI.WebDataInput
{
	/// <summary>
	/// A text box that renders an INPUT through <see cref="RenderDownLevel"/> and takes its posted
	/// text back; it keeps its spin buttons and client-side events across postbacks.
	/// </summary>
	[
	LicenseProvider(typeof(UltraLicenseProvider)),
	UltraLicense("WebTextEdit"),
	Designer(AssemblyRef.Designer)
	]
	public class WebTextEdit : WebControl, IPostBackDataHandler
	{
		private SpinButtons spinButtons;
		private ClientSideEvents clientSideEvents;

		public WebTextEdit()
		{
			LicenseManager.Validate(typeof(WebTextEdit), this);
		}

		[Bindable(true), DefaultValue("")]
		public virtual string Text
		{
			get { return this.ViewState["Text"] as string ?? string.Empty; }
			set { this.ViewState["Text"] = value; }
		}

		[DefaultValue(false)]
		public bool PasswordMode
		{
			get { object o = this.ViewState["PasswordMode"]; return o is bool && (bool)o; }
			set { this.ViewState["PasswordMode"] = value; }
		}

		[DefaultValue(false)]
		public bool ReadOnly
		{
			get { object o = this.ViewState["ReadOnly"]; return o is bool && (bool)o; }
			set { this.ViewState["ReadOnly"] = value; }
		}

		[DefaultValue(false)]
		public bool Section508Compliant
		{
			get { object o = this.ViewState["Section508Compliant"]; return o is bool && (bool)o; }
			set { this.ViewState["Section508Compliant"] = value; }
		}

		[
		PersistenceMode(PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		NotifyParentProperty(true)
		]
		public SpinButtons SpinButtons
		{
			get
			{
				if (this.spinButtons == null)
					this.spinButtons = new SpinButtons(this, this.IsTrackingViewState);
				return this.spinButtons;
			}
		}

		[
		PersistenceMode(PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		NotifyParentProperty(true)
		]
		public ClientSideEvents ClientSideEvents
		{
			get
			{
				if (this.clientSideEvents == null)
					this.clientSideEvents = new ClientSideEvents(this.IsTrackingViewState);
				return this.clientSideEvents;
			}
		}

		/// <summary>
		/// The id and name of the rendered INPUT, under which its text is posted back.
		/// </summary>
		internal string htmlID
		{
			get { return this.ClientID; }
		}

		/// <summary>
		/// Whether the control and its parents are enabled.
		/// </summary>
		internal bool EnabledWithParents
		{
			get { return this.IsEnabled; }
		}

		/// <summary>
		/// The text that the INPUT shows on the client; none in password mode.
		/// </summary>
		internal string GetClientText()
		{
			return this.PasswordMode ? string.Empty : this.Text;
		}

		/// <summary>
		/// Encodes a text to stand inside a quoted HTML attribute; null gives an empty string.
		/// </summary>
		public static string ToElementValue(string text)
		{
			return text == null ? string.Empty : HttpUtility.HtmlAttributeEncode(text);
		}

		protected override void OnPreRender(System.EventArgs e)
		{
			base.OnPreRender(e);
			// The INPUT is posted under its client id, not the unique id the page looks for.
			if (this.Page != null)
				this.Page.RegisterRequiresPostBack(this);
		}

		protected override void Render(HtmlTextWriter writer)
		{
			new RenderDownLevel(this).Render(writer);
		}

		bool IPostBackDataHandler.LoadPostData(string postDataKey, NameValueCollection postCollection)
		{
			string posted = postCollection[this.htmlID];
			if (posted == null || posted == this.Text)
				return false;
			this.Text = posted;
			return true;
		}

		void IPostBackDataHandler.RaisePostDataChangedEvent()
		{
		}

		protected override void TrackViewState()
		{
			base.TrackViewState();
			if (this.spinButtons != null)
				((IStateManager)this.spinButtons).TrackViewState();
			if (this.clientSideEvents != null)
				((IStateManager)this.clientSideEvents).TrackViewState();
		}

		protected override object SaveViewState()
		{
			object baseState = base.SaveViewState();
			object spinState = this.spinButtons == null ? null : ((IStateManager)this.spinButtons).SaveViewState();
			object eventsState = this.clientSideEvents == null ? null : ((IStateManager)this.clientSideEvents).SaveViewState();
			if (baseState == null && spinState == null && eventsState == null)
				return null;
			return new Triplet(baseState, spinState, eventsState);
		}

		protected override void LoadViewState(object savedState)
		{
			Triplet state = savedState as Triplet;
			if (state == null)
				return;
			base.LoadViewState(state.First);
			if (state.Second != null)
				((IStateManager)this.SpinButtons).LoadViewState(state.Second);
			if (state.Third != null)
				((IStateManager)this.ClientSideEvents).LoadViewState(state.Third);
		}
	}
}
