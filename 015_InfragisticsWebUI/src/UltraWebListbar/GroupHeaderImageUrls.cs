using System.ComponentModel;
using System.Web.UI;

using Infragistics.WebUI.WebControls;

namespace Infragistics.WebUI.UltraWebListbar
{
	/// <summary>
	/// Encapsulates the image properties of a group header.
	/// </summary>
	public class GroupHeaderImageUrls : IStateManager
	{
		private bool isTrackingViewState;
		private SimpleImage[] images = new SimpleImage[4];

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="isTrackingViewState">Indicates if the owner is tracking ViewState changes.</param>
		public GroupHeaderImageUrls(bool isTrackingViewState)
		{
			this.isTrackingViewState = isTrackingViewState;
		}

		/// <summary>
		/// Created on first access; it tracks from the start if this object tracks.
		/// </summary>
		private SimpleImage GetImage(int index)
		{
			if (this.images[index] == null)
				this.images[index] = new SimpleImage(null, this.isTrackingViewState);
			return this.images[index];
		}

		/// <summary>
		/// Gets the image used for the header.
		/// </summary>
		[TypeConverter(typeof(ExpandableObjectConverter)),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		PersistenceMode(PersistenceMode.InnerProperty),
		NotifyParentProperty(true)]
		public SimpleImage HeaderImage
		{
			get { return this.GetImage(0); }
		}

		/// <summary>
		/// Gets the image that shows whether the group's items are hidden.
		/// </summary>
		[TypeConverter(typeof(ExpandableObjectConverter)),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		PersistenceMode(PersistenceMode.InnerProperty),
		NotifyParentProperty(true)]
		public SimpleImage ExpansionIndicatorImage
		{
			get { return this.GetImage(1); }
		}

		/// <summary>
		/// Gets the image used for the left corner of the header.
		/// </summary>
		[TypeConverter(typeof(ExpandableObjectConverter)),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		PersistenceMode(PersistenceMode.InnerProperty),
		NotifyParentProperty(true)]
		public SimpleImage LeftCornerImage
		{
			get { return this.GetImage(2); }
		}

		/// <summary>
		/// Gets the image used for the right corner of the header.
		/// </summary>
		[TypeConverter(typeof(ExpandableObjectConverter)),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		PersistenceMode(PersistenceMode.InnerProperty),
		NotifyParentProperty(true)]
		public SimpleImage RightCornerImage
		{
			get { return this.GetImage(3); }
		}

		/// <summary>
		/// Marks every image's values dirty, so the whole state is saved.
		/// </summary>
		internal void SetDirty()
		{
			foreach (SimpleImage image in this.images)
			{
				if (image != null)
					image.SetDirty();
			}
		}

		bool IStateManager.IsTrackingViewState
		{
			get { return this.isTrackingViewState; }
		}

		void IStateManager.LoadViewState(object savedState)
		{
			object[] states = savedState as object[];
			if (states == null)
				return;
			for (int i = 0; i < states.Length && i < this.images.Length; i++)
			{
				if (states[i] != null)
					((IStateManager)this.GetImage(i)).LoadViewState(states[i]);
			}
		}

		object IStateManager.SaveViewState()
		{
			// One slot an image; null when no image has anything to save.
			object[] states = new object[this.images.Length];
			bool hasData = false;
			for (int i = 0; i < this.images.Length; i++)
			{
				if (this.images[i] != null)
					states[i] = ((IStateManager)this.images[i]).SaveViewState();
				hasData |= states[i] != null;
			}
			return hasData ? states : null;
		}

		void IStateManager.TrackViewState()
		{
			this.isTrackingViewState = true;
			foreach (SimpleImage image in this.images)
			{
				if (image != null)
					((IStateManager)image).TrackViewState();
			}
		}
	}
}
