using System;
using System.Collections;
using System.Collections.Specialized;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Runtime.CompilerServices;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.WebUI.Shared;

// The tests read the posted data.
[assembly: InternalsVisibleTo("CSharp.Tests")]

namespace Infragistics.WebUI.WebCombo
{
	/// <summary>
	/// A combo whose drop-down is a grid. It renders its element with its style around its hidden
	/// data field through its renderer, reads the data posted in that field back, and keeps its
	/// client-side events, expand effects and drop-down layout, with the pager of the drop-down,
	/// across postbacks.
	/// </summary>
	[
	LicenseProvider(typeof(UltraLicenseProvider)),
	UltraLicense("WebCombo")
	]
	public class WebCombo : WebControl, IPostBackDataHandler
	{
		internal readonly RenderProps rp;
		private ClientSideEvents clientSideEvents;
		private ExpandEffects expandEffects;
		private DropDownLayout dropDownLayout;

		/// <summary>
		/// The data posted in the hidden data field, by name: the field carries a name and its
		/// value separated by '\x0002'.
		/// </summary>
		internal readonly Hashtable PostedData = new Hashtable();

		/// <summary>
		/// Creates the combo; its licence is checked first. The combo's pager is put into the
		/// layout of the drop-down grid.
		/// </summary>
		public WebCombo()
		{
			LicenseManager.Validate(typeof(WebCombo), this);
			this.rp = new RenderProps(this);
			Pager pager = new Pager();
			pager.Combo = this;
			this.rp.grid.DisplayLayout.Pager = pager;
		}

		/// <summary>
		/// Whether the rows of the drop-down are fetched in the background; paging needs it.
		/// </summary>
		[DefaultValue(false)]
		public bool EnableXmlHTTP
		{
			get { object value = this.ViewState["EnableXmlHTTP"]; return value != null && (bool)value; }
			set { this.ViewState["EnableXmlHTTP"] = value; }
		}

		/// <summary>
		/// How the combo completes what the user types.
		/// </summary>
		[DefaultValue(TypeAhead.NotSet)]
		public TypeAhead ComboTypeAhead
		{
			get { object value = this.ViewState["ComboTypeAhead"]; return value == null ? TypeAhead.NotSet : (TypeAhead)value; }
			set { this.ViewState["ComboTypeAhead"] = value; }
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
				{
					this.clientSideEvents = new ClientSideEvents();
					if (this.IsTrackingViewState)
						((IStateManager)this.clientSideEvents).TrackViewState();
				}
				return this.clientSideEvents;
			}
		}

		[
		PersistenceMode(PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		NotifyParentProperty(true)
		]
		public ExpandEffects ExpandEffects
		{
			get
			{
				if (this.expandEffects == null)
				{
					this.expandEffects = new ExpandEffects();
					if (this.IsTrackingViewState)
						((IStateManager)this.expandEffects).TrackViewState();
				}
				return this.expandEffects;
			}
		}

		/// <summary>
		/// The layout of the drop-down grid.
		/// </summary>
		[
		PersistenceMode(PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		NotifyParentProperty(true)
		]
		public DropDownLayout DropDownLayout
		{
			get
			{
				if (this.dropDownLayout == null)
					this.dropDownLayout = new DropDownLayout(this.rp);
				return this.dropDownLayout;
			}
		}

		internal bool IsDesign
		{
			get { return this.DesignMode; }
		}

		/// <summary>
		/// Tells the designer that hosts the combo that member has changed, so the change is
		/// persisted. Outside a designer it does nothing.
		/// </summary>
		internal void RaiseComponentChanged(PropertyDescriptor member, object oldValue, object newValue)
		{
			if (this.Site == null || !this.Site.DesignMode)
				return;
			IComponentChangeService changeService = this.Site.GetService(typeof(IComponentChangeService)) as IComponentChangeService;
			if (changeService != null)
			{
				changeService.OnComponentChanging(this, member);
				changeService.OnComponentChanged(this, member, oldValue, newValue);
			}
		}

		protected override void Render(HtmlTextWriter writer)
		{
			new ComboRenderer(this.rp).Render(writer);
		}

		bool IPostBackDataHandler.LoadPostData(string postDataKey, NameValueCollection postCollection)
		{
			string posted = postCollection[postDataKey];
			int separator = posted == null ? -1 : posted.IndexOf('\x0002');
			if (separator > 0)
				this.PostedData[posted.Substring(0, separator)] = posted.Substring(separator + 1);
			return false;
		}

		void IPostBackDataHandler.RaisePostDataChangedEvent()
		{
		}

		protected override void TrackViewState()
		{
			base.TrackViewState();
			if (this.clientSideEvents != null)
				((IStateManager)this.clientSideEvents).TrackViewState();
			if (this.expandEffects != null)
				((IStateManager)this.expandEffects).TrackViewState();
			((IStateManager)this.rp).TrackViewState();
			((IStateManager)this.rp.grid.DisplayLayout).TrackViewState();
		}

		/// <summary>
		/// Saves the combo's own state, its events, effects, drop-down settings and the drop-down
		/// grid's layout in one array; null when none has changed.
		/// </summary>
		protected override object SaveViewState()
		{
			object[] state = new object[]
			{
				base.SaveViewState(),
				this.clientSideEvents == null ? null : ((IStateManager)this.clientSideEvents).SaveViewState(),
				this.expandEffects == null ? null : ((IStateManager)this.expandEffects).SaveViewState(),
				((IStateManager)this.rp).SaveViewState(),
				((IStateManager)this.rp.grid.DisplayLayout).SaveViewState()
			};
			return Array.TrueForAll(state, delegate(object item) { return item == null; }) ? null : state;
		}

		protected override void LoadViewState(object savedState)
		{
			object[] state = savedState as object[];
			if (state == null)
				return;
			base.LoadViewState(state[0]);
			if (state[1] != null)
				((IStateManager)this.ClientSideEvents).LoadViewState(state[1]);
			if (state[2] != null)
				((IStateManager)this.ExpandEffects).LoadViewState(state[2]);
			((IStateManager)this.rp).LoadViewState(state[3]);
			((IStateManager)this.rp.grid.DisplayLayout).LoadViewState(state[4]);
		}
	}
}
