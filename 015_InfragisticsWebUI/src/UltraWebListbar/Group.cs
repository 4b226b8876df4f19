using System.ComponentModel;
using System.Web.UI;

using Infragistics.WebUI.Shared;

namespace Infragistics.WebUI.UltraWebListbar
{
	/// <summary>
	/// A group of an <see cref="UltraWebListbar"/>: a header with its text and style, and the items
	/// under it.
	/// </summary>
	[ParseChildren(true)]
	public class Group : WebComponentBase
	{
		/// <summary>
		/// Null until the group is added to a listbar's groups.
		/// </summary>
		internal Groups ownerGroups;
		private Items items;
		private HeaderStyle headerStyle;

		/// <summary>
		/// Gets or sets the text shown in the group's header.
		/// </summary>
		[LocalizedCategory("LC_Appearance"),
		DefaultValue(""),
		Localizable(true),
		NotifyParentProperty(true)]
		public string Text
		{
			get
			{
				object text = this.ViewState["text"];
				return text is string ? (string)text : "";
			}
			set
			{
				this.ViewState["text"] = value;
			}
		}

		/// <summary>
		/// Gets the items of the group.
		/// </summary>
		[PersistenceMode(PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Items Items
		{
			get
			{
				if (this.items == null)
				{
					this.items = new Items(this);
					if (this.IsTrackingViewState)
						((IStateManager)this.items).TrackViewState();
				}
				return this.items;
			}
		}

		/// <summary>
		/// Gets the style and images of the group's header.
		/// </summary>
		[PersistenceMode(PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public HeaderStyle HeaderStyle
		{
			get
			{
				if (this.headerStyle == null)
				{
					this.headerStyle = new HeaderStyle();
					if (this.IsTrackingViewState)
						((IStateManager)this.headerStyle).TrackViewState();
				}
				return this.headerStyle;
			}
		}

		/// <summary>
		/// Gets the position of the group in its listbar's groups; -1 when it is in none.
		/// </summary>
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int Index
		{
			get { return this.ownerGroups != null ? this.ownerGroups.IndexOf(this) : -1; }
		}

		/// <summary>
		/// Gets the listbar that owns this group; null when it is in none.
		/// </summary>
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public UltraWebListbar Control
		{
			get { return this.ownerGroups != null ? this.ownerGroups.listbar : null; }
		}

		/// <summary>
		/// Saves the whole group, also the values set before tracking began.
		/// </summary>
		protected override object SaveViewState()
		{
			foreach (string key in this.ViewState.Keys)
				this.ViewState.SetItemDirty(key, true);
			return new object[] { base.SaveViewState(), this.items != null ? ((IStateManager)this.items).SaveViewState() : null,
				this.headerStyle != null ? ((IStateManager)this.headerStyle).SaveViewState() : null };
		}

		protected override void LoadViewState(object savedState)
		{
			object[] list = savedState as object[];
			if (list == null)
				return;
			base.LoadViewState(list[0]);
			if (list[1] != null)
				((IStateManager)this.Items).LoadViewState(list[1]);
			if (list[2] != null)
				((IStateManager)this.HeaderStyle).LoadViewState(list[2]);
		}

		protected override void TrackViewState()
		{
			base.TrackViewState();
			if (this.items != null)
				((IStateManager)this.items).TrackViewState();
			if (this.headerStyle != null)
				((IStateManager)this.headerStyle).TrackViewState();
		}
	}
}
