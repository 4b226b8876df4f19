using System.ComponentModel;
using System.Drawing.Design;
using System.Web.UI;
using System.Web.UI.WebControls;

using Infragistics.WebUI.Shared;

namespace Infragistics.WebUI.UltraWebListbar
{
	/// <summary>
	/// A listbar: a list of groups, each a header with its text and the items under it. The groups
	/// and their items are kept in the view state across postbacks.
	/// </summary>
	[Designer(AssemblyRef.Designer),
	ParseChildren(true),
	PersistChildren(false),
	LicenseProvider(typeof(UltraLicenseProvider)),
	UltraLicense("UltraWebListbar")]
	public class UltraWebListbar : WebControl
	{
		private Groups groups;
		private ClientSideEvents clientSideEvents;
		private AutoPostBack autoPostBack;

		/// <summary>
		/// Creates the listbar; its licence is checked first.
		/// </summary>
		public UltraWebListbar() : base(HtmlTextWriterTag.Div)
		{
			LicenseManager.Validate(typeof(UltraWebListbar), this);
		}

		/// <summary>
		/// Gets the groups of the listbar.
		/// </summary>
		[PersistenceMode(PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Editor(AssemblyRef.GroupsEditor, typeof(UITypeEditor))]
		public Groups Groups
		{
			get
			{
				if (this.groups == null)
				{
					this.groups = new Groups(this);
					if (this.IsTrackingViewState)
						((IStateManager)this.groups).TrackViewState();
				}
				return this.groups;
			}
		}

		/// <summary>
		/// Gets the names of the client-side handlers of the listbar's events.
		/// </summary>
		[PersistenceMode(PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		TypeConverter(typeof(ExpandableObjectConverter)),
		NotifyParentProperty(true)]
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

		/// <summary>
		/// Gets the switches that say which actions post the listbar to the server; they are kept
		/// in the listbar's view state.
		/// </summary>
		[PersistenceMode(PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		TypeConverter(typeof(ExpandableObjectConverter)),
		NotifyParentProperty(true)]
		public AutoPostBack AutoPostBack
		{
			get
			{
				if (this.autoPostBack == null)
					this.autoPostBack = new AutoPostBack(this.ViewState);
				return this.autoPostBack;
			}
		}

		/// <summary>
		/// Writes each group as a div holding its header and its items.
		/// </summary>
		protected override void RenderContents(HtmlTextWriter writer)
		{
			foreach (Group group in this.Groups)
			{
				writer.AddAttribute(HtmlTextWriterAttribute.Id, this.ClientID + "_Group_" + group.Index);
				writer.RenderBeginTag(HtmlTextWriterTag.Div);
				this.RenderHeader(writer, group.HeaderStyle, group.Text);
				foreach (Item item in group.Items)
					this.RenderItem(writer, item);
				writer.RenderEndTag();
			}
		}

		/// <summary>
		/// Writes a group's header as a div with the header style's class and CSS, its text, and the
		/// images that are set: the corners at its ends, the header image before the text and the
		/// expansion indicator after it.
		/// </summary>
		private void RenderHeader(HtmlTextWriter writer, HeaderStyle header, string text)
		{
			if (header.HasStyle())
				header.Style.AddAttributesToRender(writer);
			writer.RenderBeginTag(HtmlTextWriterTag.Div);
			if (header.HasLeftCorner())
				this.RenderImage(writer, header.LeftCornerImage);
			if (header.HasImage())
				this.RenderImage(writer, header.Image);
			writer.WriteEncodedText(text);
			if (header.HasExpansionIndicator())
				this.RenderImage(writer, header.ExpansionIndicatorImage);
			if (header.HasRightCorner())
				this.RenderImage(writer, header.RightCornerImage);
			writer.RenderEndTag();
		}

		private void RenderImage(HtmlTextWriter writer, string url)
		{
			writer.AddAttribute(HtmlTextWriterAttribute.Src, this.ResolveClientUrl(url));
			writer.RenderBeginTag(HtmlTextWriterTag.Img);
			writer.RenderEndTag();
		}

		/// <summary>
		/// Writes an item as a div with its style, tooltip, image and text, linked to its target URL
		/// when it has one.
		/// </summary>
		private void RenderItem(HtmlTextWriter writer, Item item)
		{
			writer.AddAttribute(HtmlTextWriterAttribute.Id, this.ClientID + "_" + item.ID);
			if (item.ToolTip.Length > 0)
				writer.AddAttribute(HtmlTextWriterAttribute.Title, item.ToolTip);
			if (item.DefaultStyle != null)
				item.DefaultStyle.AddAttributesToRender(writer);
			writer.RenderBeginTag(HtmlTextWriterTag.Div);
			if (item.TargetUrl.Length > 0)
			{
				writer.AddAttribute(HtmlTextWriterAttribute.Href, this.ResolveClientUrl(item.TargetUrl));
				if (item.TargetFrame.Length > 0)
					writer.AddAttribute(HtmlTextWriterAttribute.Target, item.TargetFrame);
				if (item.AccessKey.Length > 0)
					writer.AddAttribute(HtmlTextWriterAttribute.Accesskey, item.AccessKey);
				writer.RenderBeginTag(HtmlTextWriterTag.A);
			}
			if (item.Image.Length > 0)
				this.RenderImage(writer, item.Image);
			writer.WriteEncodedText(item.Text);
			if (item.TargetUrl.Length > 0)
				writer.RenderEndTag();
			writer.RenderEndTag();
		}

		/// <summary>
		/// Saves the control's own state, the groups with their items, and the client-side events.
		/// </summary>
		protected override object SaveViewState()
		{
			if (this.clientSideEvents != null)
				this.clientSideEvents.SetDirty();
			return new object[]
			{
				base.SaveViewState(),
				this.groups != null ? ((IStateManager)this.groups).SaveViewState() : null,
				this.clientSideEvents != null ? ((IStateManager)this.clientSideEvents).SaveViewState() : null
			};
		}

		protected override void LoadViewState(object savedState)
		{
			object[] list = savedState as object[];
			if (list == null)
				return;
			base.LoadViewState(list[0]);
			if (list[1] != null)
				((IStateManager)this.Groups).LoadViewState(list[1]);
			if (list[2] != null)
				((IStateManager)this.ClientSideEvents).LoadViewState(list[2]);
		}

		protected override void TrackViewState()
		{
			base.TrackViewState();
			if (this.groups != null)
				((IStateManager)this.groups).TrackViewState();
			if (this.clientSideEvents != null)
				((IStateManager)this.clientSideEvents).TrackViewState();
		}
	}
}
