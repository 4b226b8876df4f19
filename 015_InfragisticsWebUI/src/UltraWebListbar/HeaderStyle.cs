using System;
using System.Web.UI;
using System.ComponentModel;
using System.Text;
using System.Drawing.Design;
using System.Collections;

using Infragistics.WebUI.Shared;

namespace Infragistics.WebUI.UltraWebListbar
{
	/// <summary>
	/// Encapsulates the style and image properties of the group header.
	/// </summary>
	public class HeaderStyle : IStateManager
	{
		/// <summary>
		/// Internal so other code in the assembly can reach it directly. TrackViewState skips it
		/// when it is null.
		/// </summary>
		internal Style style;
		private bool isTrackingViewState;
		private StateBag _viewState;
		private GroupHeaderImageUrls _images;

		/// <summary>
		/// Initializes a new instance of the <b>HeaderStyle</b> class.
		/// </summary>
		public HeaderStyle()
		{
			style = new Style();
		}

		/// <summary>
		/// Gets or sets the cascaded style object that defines the overall appearance of a group's header. 
		/// </summary>
		[LocalizedCategoryAttribute("LC_Appearance"),
		Editor("Infragistics.WebUI.Design.StyleEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),
		LocalizedDescriptionAttribute("LD_HeaderStyle_P_Style"),
		TypeConverter(typeof(ExpandableObjectConverter)),		
		NotifyParentProperty(true),		
		PersistenceMode(PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Style Style
		{
			get
			{				
				return style;
			}
			set
			{
				style = value;
			}
		}

		/// <summary>
		/// Returns or sets the URL of the image used for the header.
		/// </summary>
		[LocalizedCategoryAttribute("LC_Appearance"),
		Browsable(false),
		UrlProperty,
		Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),
		LocalizedDescriptionAttribute("LD_HeaderStyle_P_Image"),
		DefaultValue("")]
		public string Image
		{
			get
			{
				return Images.HeaderImage.Url;
			}
			set
			{
				Images.HeaderImage.Url = value;
			}
		}
		
		/// <summary>
		/// Returns or sets the URL of the image used to indicate whether or not group items are being hidden.
		/// </summary>
		[LocalizedCategoryAttribute("LC_Appearance"),
		Browsable(false),
		UrlProperty,
		Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),
		LocalizedDescriptionAttribute("LD_HeaderStyle_P_ExpansionIndicatorImage"),
		DefaultValue("")]
		public string ExpansionIndicatorImage
		{
			get
			{
				return Images.ExpansionIndicatorImage.Url;
			}
			set
			{
				Images.ExpansionIndicatorImage.Url = value;
			}
		}

		/// <summary>
		/// Returns or sets the URL of the image used for the left corner of the header.
		/// </summary>
		[LocalizedCategoryAttribute("LC_Appearance"),		
		UrlProperty,
		Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),
		LocalizedDescriptionAttribute("LD_HeaderStyle_P_LeftCornerImage"),
		DefaultValue("")]
		public string LeftCornerImage
		{
			get
			{
				return Images.LeftCornerImage.Url;
			}
			set
			{
				Images.LeftCornerImage.Url = value;
			}
		}
		
		/// <summary>
		/// Returns or sets the URL of the image used for the right corner of the header.
		/// </summary>
		[LocalizedCategoryAttribute("LC_Appearance"),
		UrlProperty,
		Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),
		LocalizedDescriptionAttribute("LD_HeaderStyle_P_RightCornerImage"),
		DefaultValue("")]
		public string RightCornerImage
		{
			get
			{				
				return Images.RightCornerImage.Url;
			}
			set
			{				
				Images.RightCornerImage.Url = value;
			}
		}
		
		internal bool IsEmpty
		{
			get 
			{ 
				// True only when no image URL of any kind is set and the style has neither values
				// nor a CSS class.
				return !HasImage() && !HasLeftCorner() && !HasRightCorner() && !HasExpansionIndicator() && !HasStyle(); 
			}
		}

		internal bool HasImage()
		{
			// Checks the field, not Images, so asking whether an image is set never creates the
			// image object.
			if (_images == null)
				return false;
			return Image != null && Image.Length > 0;
		}

		internal bool HasLeftCorner()
		{
			if (_images == null)
				return false;
			return LeftCornerImage != null && LeftCornerImage.Length > 0;
		}

		internal bool HasRightCorner()
		{
			if (_images == null)
				return false;
			return RightCornerImage != null && RightCornerImage.Length > 0;
		}

		internal bool HasExpansionIndicator()
		{
			if (_images == null)
				return false;
			return ExpansionIndicatorImage != null && ExpansionIndicatorImage.Length > 0;
		}

		private bool HasCssClass( Style style )
		{
			return (style.CssClass != null && style.CssClass.Length > 0);
		}
		
		internal bool HasStyle()
		{
			// A style holding only a CSS class still counts as set, even when IsEmpty reports
			// true.
			return !Style.IsEmpty() || HasCssClass(Style);
		}

		/// <summary>
		/// String representation of the control. Returns an empty string.
		/// </summary>
		public override string ToString()
		{
			return "";
		}

		/// <summary>
		/// Resets the state of the control.
		/// </summary>
		public void Reset()
		{		
			// Drops only the state bag. The style and the image URLs keep their values.
			this._viewState = null;
		}

		/// <summary>
		/// Gets or sets a value indicating whether this view state management is enabled or disabled.
		/// </summary>
		protected bool IsTrackingViewState 
		{
			get 
			{ 
				return this.isTrackingViewState; 
			}
			set 
			{ 
				this.isTrackingViewState = value; 
			}
		}

		/// <summary>
		/// A collection of values stored directly for the control instance between round trips to the server.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		protected StateBag ViewState
		{
			get
			{
				if ( this._viewState == null )
				{
					this._viewState = new System.Web.UI.StateBag();
					// A bag created after tracking has started must track as well. Otherwise
					// values set from now on would not be recorded as changes and would not be
					// saved.
					if ( this.IsTrackingViewState )
						((IStateManager)this._viewState).TrackViewState();
				}
				return this._viewState;
			}
		}	

		#region ControlUtilities
		/// <summary>
		/// Marks every stored key dirty so the whole bag is saved, not just the changes made since
		/// tracking began.
		/// </summary>
		internal void SetDirty()
		{
			if (this._viewState != null)
			{
				ICollection keys = this._viewState.Keys;
				foreach(string key in keys)
				{
					this._viewState.SetItemDirty(key, true);
				}
			}
			if (HasStyle()) Style.SetDirty();
		}
		#endregion

		#region IStateManager Members
		bool IStateManager.IsTrackingViewState
		{
			get{ return this.IsTrackingViewState;}
		}

		void IStateManager.LoadViewState(object savedState)
		{
			object[] list = null;

			if (savedState == null)
				return;
			
			list = (object[])savedState;
			
			// The state must have exactly three slots: the bag, the style and the images, in the
			// order SaveViewState writes them.
			if (list.Length != 3)
				throw new ArgumentException(SR.GetString("LE_InvalidViewstate"));
			
			if (list[0] != null)
				((IStateManager)this.ViewState).LoadViewState(list[0]);					    
			
			if (list[1] != null)			
				((IStateManager)this.Style).LoadViewState(list[1]);	
			
			// Goes through Images so the image object is created when saved image state arrives.
			if (list[2] != null)
				((IStateManager)Images).LoadViewState(list[2]);	
		}

		object IStateManager.SaveViewState()
		{
			// Marks everything dirty first, so the full state is written on every postback and not
			// only what changed in this request.
			this.SetDirty();

			// The slot order here must match LoadViewState. An empty style or missing images
			// leaves its slot null.
			object[] list = new Object[3];

			if (_viewState != null)
				list[0] = ((IStateManager)_viewState).SaveViewState();

			if (HasStyle()) 
				list[1] = ((IStateManager)Style).SaveViewState();
			
			if (_images != null)
			{
				_images.SetDirty();
				list[2] = ((IStateManager)_images).SaveViewState();
			}
			
			return list;
		}

		void IStateManager.TrackViewState()
		{
			this.IsTrackingViewState = true;

			if(_viewState != null)
				((IStateManager)this._viewState).TrackViewState();
			
			if (this.style != null)
				((IStateManager)this.Style).TrackViewState();
			
			if (_images != null)
				((IStateManager)_images).TrackViewState();
		}
		#endregion

		#region Property Accessors

		/// <summary>
		/// Gets a GroupHeaderImageUrls object that contains properties representing image URLs.
		/// </summary>
		[LocalizedCategoryAttribute("LC_Appearance"),
		PersistenceMode(PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		TypeConverter(typeof(ExpandableObjectConverter)),		
		NotifyParentProperty(true),
		LocalizedDescriptionAttribute("LD_HeaderStyle_P_Images"),
		DefaultValue("")]
		public GroupHeaderImageUrls Images
		{
			get 
			{ 
				if( this._images == null )
					_images = new GroupHeaderImageUrls( this.IsTrackingViewState );
				return this._images;
			}			
		}
		
		#endregion
	}
}
