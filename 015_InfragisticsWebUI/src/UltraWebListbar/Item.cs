using System;
using System.ComponentModel;
using System.Web.UI;
using System.Drawing.Design;
using System.Collections;

using Infragistics.WebUI.Design;
using Infragistics.WebUI.Shared;

namespace Infragistics.WebUI.UltraWebListbar
{
	/// <summary>
	/// Represents an item in a WebListbar Group.
	/// </summary>
	public class Item : KeyedObjectBase, IStateManager
	{
		/// <summary>
		/// Null until the item is added to a collection. While it is null, Index returns -1 and
		/// Control returns null.
		/// </summary>
		internal Items ownerItems;		
		internal Style selectedStyle;
		internal Style defaultStyle;
		internal Style hoverStyle;
		internal string[] cssNames;

		private ItemLabels _labels;
		private ItemImageUrls _images;
		private bool isTrackingViewState;
		private StateBag _viewState;

		/// <summary>
		/// The state bag key under which AccessKey is stored.
		/// </summary>
		private const string AccessKeyID = "A";

		/// <summary>
		/// Initializes a new <see cref="UltraWebListbar.Item"/> with the default text.
		/// </summary>
		public Item()
		{
			// Starts with the resource default text, which the other constructors then overwrite.
			// Each of the three styles starts as a fresh empty Style.
			this.Text = SR.GetString("ItemTextDefault");
			this.SelectedStyle = new Style();
			this.DefaultStyle = new Style();
			this.HoverStyle = new Style();
		}

		/// <summary>
		/// Initializes a new <see cref="UltraWebListbar.Item"/> from a specified text and image URL.
		/// </summary>
		/// <param name="text">The name of this item.</param>
		/// <param name="image">The URL of the image that is loaded and displayed next to the text.</param>
		public Item(string text, string image) : this()
		{
			this.Image = image;
			this.Text = text;
		}

		/// <summary>
		/// Initializes a new <see cref="UltraWebListbar.Item"/> from a specified text, image URL, and key.
		/// </summary>
		public Item(string text, string image, string key) : this(text, image)
		{
			Key = key;
		}

		/// <summary>
		/// Initializes a new <see cref="UltraWebListbar.Item"/> from a specified text, image URL, and Style.
		/// </summary>
		/// <param name="text">The title of the item, displayed next to the specified image.</param>
		/// <param name="img">The URL of the image that is loaded and displayed next to the text.</param>
		/// <param name="style">Defines the style of this specific item, overriding the settings for the group it belongs to.</param>
		public Item(string text, string img, Style style) : this(text, img)
		{
			// Replaces the empty default style created by this(). A null argument makes
			// HasDefaultStyle return false.
			DefaultStyle = style;		
		}

		#region Property Accessors
		/// <summary>
		/// Returns or sets the text displayed when the mouse hovers over the item.
		/// </summary>
		[Localizable(true),
		LocalizedCategoryAttribute("LC_Appearance"),
		DefaultValue(""),
		NotifyParentProperty(true)]
		public string ToolTip
		{
			get
			{				
				object objToolTip = this.ViewState["tooltip"];				
				// A missing entry reads back as an empty string, never null. Setting null
				// therefore reads back as "".
				return objToolTip != null ? (string)objToolTip : "";
			}
			set
			{
				this.ViewState.Add("tooltip", value);							
			}
		}

		/// <summary>
		/// Returns or Sets whether this <see cref="UltraWebListbar.Item"/> will respond to user interaction.
		/// </summary>
		[DefaultValue(true),
		NotifyParentProperty(true),
		LocalizedCategoryAttribute("LC_Behavior")]
		public bool Enabled
		{
			get
			{
				object objEnabled = this.ViewState["enabled"];
				// An unset value means enabled, so only an explicit false disables the item.
				return objEnabled == null || (bool)objEnabled;
			}
			set
			{
				this.ViewState["enabled"] = value;
			}
		}

		/// <summary>
		/// Returns or sets a value of how the image and text should be aligned in regards to one another.
		/// </summary>
		[LocalizedCategoryAttribute("LC_Appearance"),
		Editor(typeof(TextAlignEditor), typeof(UITypeEditor)),
		DefaultValue("")]
		public string Align
		{
			get
			{
				object objAlign = this.ViewState["align"];
				return objAlign != null ? (string)objAlign : "";
			}
			set
			{
				ViewState["align"] = value;
			}
		}

		/// <summary>
		/// Returns or sets the URL of the image that is loaded and displayed next to the text.
		/// </summary>
		[LocalizedCategoryAttribute("LC_Appearance"),
		Browsable(false),		
		UrlProperty,
		Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),		
		DefaultValue("")]
		public string Image
		{
			get
			{
				return Images.DefaultImage.Url;
			}
			set
			{
				Images.DefaultImage.Url = value;	
			}
		}

		/// <summary>
		/// Returns or sets the URL of the image that is loaded when this item is selected.
		/// </summary>
		[LocalizedCategoryAttribute("LC_Appearance"),
		Browsable(false),
		Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),		
		DefaultValue("")]
		public string SelectedImage
		{
			get
			{
				return Images.SelectedImage.Url;
			}
			set
			{
				Images.SelectedImage.Url = value;
			}
		}
		
		/// <summary>
		/// Returns or sets the URL of the page that will be loaded when this item is clicked.
		/// </summary>
		[LocalizedCategoryAttribute("LC_Behavior"),
		DefaultValue("")]
		public string TargetUrl
		{
			get
			{				
				object objURL = this.ViewState["targetUrl"];
				return objURL != null ? (string)objURL : "";
			}
			set
			{				
				this.ViewState.Add("targetUrl", value);							
			}
		}
		
		/// <summary>
		/// The browser window or frame that will load the <see cref="TargetUrl"/> when this item is clicked.
		/// </summary>
		[LocalizedCategoryAttribute("LC_Behavior"),
		DefaultValue("")]
		public string TargetFrame
		{
			get
			{				
				object objTargetName = this.ViewState["targetFrame"];
				return objTargetName != null ? (string)objTargetName : "";	
			}
			set
			{				
				ViewState["targetFrame"] = value;						
			}
		}

		/// <summary>
		/// Gets or sets the Text displayed by this <see cref="UltraWebListbar.Item"/>.		
		/// </summary>
		[LocalizedCategoryAttribute("LC_Appearance"),
		DefaultValue(null),		
		Localizable(true)]
		public string Text
		{
			get
			{				
				object objText = this.ViewState["text"];
				// Like the other string properties, returns "" rather than null when unset,
				// although the declared default is null.
				return objText != null ? (string)objText : "";
			}
			set
			{				
				ViewState["text"] = value;							
			}
		}

		#region Tag
		/// <summary>
		/// Gets or sets any additional data on this <see cref="UltraWebListbar.Item"/> that will be returned in postback events.
		/// </summary>
		[LocalizedCategoryAttribute("LC_Data"),
		DefaultValue(null),
		TypeConverter(typeof(TagConverter))]
		public object Tag
		{
			get
			{			
				// Returns null when no tag has been set.
				return this.ViewState["tag"];
			}
			set
			{
				this.ViewState.Add("tag", value);
			}
		}
		#endregion

		/// <summary>
		/// Gets or sets whether this control can be selected by pressing the alt key along with the key specified by this property.
		/// </summary>
		[LocalizedCategoryAttribute("LC_Behavior"),
		DefaultValue(""),
		NotifyParentProperty(true),
		LocalizedDescriptionAttribute("LD_Item_AccessKey")]
		public string AccessKey
		{
			get
			{
				object objAccessKey = this.ViewState[AccessKeyID];
				// Any stored value that is not a string reads back as empty.
				if (objAccessKey is string)
					return (string)objAccessKey;
				else
					return string.Empty;
			}
			set
			{
				// Null and empty are accepted. Any value longer than one character throws, for
				// example "ab".
				if (value != null && value.Length > 1)
				{
					throw new ArgumentException(SR.GetString("LE_AccessKeyLength"));
				}
				ViewState[AccessKeyID] = value;
			}
		}

		/// <summary>
		/// Gets an ItemLabels object that contains properties representing item label texts.
		/// </summary>
		[LocalizedCategoryAttribute("LC_Behavior"),
		PersistenceMode(PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		DefaultValue(""),
		TypeConverter(typeof(System.ComponentModel.ExpandableObjectConverter)),		
		NotifyParentProperty(true),
		LocalizedDescriptionAttribute("LD_Item_P_Labels")]
		public ItemLabels Labels
		{
			get 
			{ 
				if( this._labels == null )
					_labels = new ItemLabels( this.isTrackingViewState );
				return this._labels;
			}			
		}
		
		/// <summary>
		/// Gets an ItemImageUrls object that contains properties representing image URLs.
		/// </summary>
		[LocalizedCategoryAttribute("LC_Appearance"),
		PersistenceMode(PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		DefaultValue(""),
		TypeConverter(typeof(System.ComponentModel.ExpandableObjectConverter)),		
		NotifyParentProperty(true),
		LocalizedDescriptionAttribute("LD_Item_P_Images")]
		public ItemImageUrls Images
		{
			get 
			{ 
				if( this._images == null )
					_images = new ItemImageUrls( this.isTrackingViewState );
				return this._images;
			}			
		}
		
		#endregion	

		/// <summary>
		/// Returns a string that represents the current object.
		/// </summary>
		/// <returns>A string that represents the current object</returns>
		public override string ToString()
		{
			return "Item - \"" + this.Text + "\"";
		}

		#region NonDesignTime	
		/// <summary>
		/// Gets the position of the item in the <see cref="Items"/> collection.
		/// </summary>
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int Index
		{
			get
			{
				// Returns -1 for an item that belongs to no collection.
				if (ownerItems != null)
					return ownerItems.IndexOf(this);
				else
					return -1;
			}
		}

		/// <summary>
		/// Gets the auto-generated ID for the item.
		/// </summary>
		[Browsable(false),
		DefaultValue("Item"),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string ID
		{
			get
			{							
				// Needs ownerItems. It works only after the item has been added to a collection.
				return "Item_" + ownerItems.GroupAndItemIndex(this);					
			}			
		}

		/// <summary>
		/// Gets the control that owns this item.
		/// </summary>
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public UltraWebListbar Control
		{
			get
			{
				if (ownerItems != null)
					return ownerItems.ownerGroup.Control;
				else
					return null;
			}
		}
		#endregion

		/// <summary>
		/// Returns or sets the appearance this item will have when a user selects it.
		/// </summary>
		[LocalizedCategoryAttribute("LC_Appearance"),			
		PersistenceMode(PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		NotifyParentProperty(true),		
		Editor("Infragistics.WebUI.Design.StyleEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),
		DefaultValue(""),
		TypeConverter(typeof(ExpandableObjectConverter)),
		LocalizedDescriptionAttribute("LD_Item_P_SelectedStyle")]
		public Style SelectedStyle
		{
			get
			{				
				return selectedStyle;
			}
			set
			{				
				selectedStyle = value;
			}
		}
	
		/// <summary>
		/// Returns or sets the default style of this specific item.
		/// </summary>
		[LocalizedCategoryAttribute("LC_Appearance"),		
		PersistenceMode(PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		NotifyParentProperty(true),
		DefaultValue(""),
		Editor("Infragistics.WebUI.Design.StyleEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),
		TypeConverter(typeof(ExpandableObjectConverter)),
		LocalizedDescriptionAttribute("LD_Item_P_DefaultStyle")]
		public Style DefaultStyle
		{
			get
			{
				return defaultStyle;
			}
			set
			{
				defaultStyle = value;
			}
		}

		/// <summary>
		/// Returns or sets the appearance of this item when the user moves the mouse over it.
		/// </summary>
		[LocalizedCategoryAttribute("LC_Appearance"),
		PersistenceMode(PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		NotifyParentProperty(true),
		DefaultValue(""),
		Editor("Infragistics.WebUI.Design.StyleEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),
		TypeConverter(typeof(ExpandableObjectConverter)),	
		LocalizedDescriptionAttribute("LD_Item_P_HoverStyle")]
		public Style HoverStyle
		{
			get
			{
				return hoverStyle;
			}
			set
			{
				hoverStyle = value;
			}
		}

		private bool HasCssClass(Style style)
		{
			return (style.CssClass != null && style.CssClass.Length > 0);
		}

		internal bool HasDefaultStyle()
		{
			// A null style counts as not set, the same as a style with no values and no CSS class.
			if (DefaultStyle == null) return false;
			return !DefaultStyle.IsEmpty() || HasCssClass(DefaultStyle);
		}

		internal bool HasHoverStyle()
		{
			if (HoverStyle == null) return false;
			return !HoverStyle.IsEmpty() || HasCssClass(HoverStyle);
		}

		internal bool HasSelectedStyle()
		{
			if (SelectedStyle == null) return false;
			return !SelectedStyle.IsEmpty() || HasCssClass(SelectedStyle);
		}

		#region ControlUtilities
		/// <summary>
		/// Resets the state of the control.
		/// </summary>
		public void Reset()
		{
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
					this._viewState = new StateBag();
					if ( this.IsTrackingViewState )
						((IStateManager)this._viewState).TrackViewState();
				}
				return this._viewState;
			}
		}	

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
			// Only styles that carry values or a CSS class are marked dirty. Empty ones stay out
			// of the saved state.
			if (this.HasDefaultStyle())
				DefaultStyle.SetDirty();
			if (this.HasHoverStyle())
				HoverStyle.SetDirty();
			if (this.HasSelectedStyle())
				SelectedStyle.SetDirty();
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
			
			// Seven slots in fixed order: bag, hover, selected, default, key, labels, images. Any
			// other length is rejected.
			if (list.Length != 7)
				throw new ArgumentException(SR.GetString("LE_InvalidViewstate"));
			
			if (list[0] != null)
				((IStateManager)this.ViewState).LoadViewState(list[0]);
			
			if (list[1] != null)			
				((IStateManager)this.HoverStyle).LoadViewState(list[1]);
			
			if (list[2] != null)			
				((IStateManager)this.SelectedStyle).LoadViewState(list[2]);
			
			if (list[3] != null)			
				((IStateManager)this.DefaultStyle).LoadViewState(list[3]);

			// The key is restored only when a non-null key was saved, so a null key never clears
			// one set earlier.
			if (list[4] != null)
				this.Key = (string) list[4];

			if (list[5] != null)
				((IStateManager)Labels).LoadViewState(list[5]);

			if (list[6] != null)
				((IStateManager)Images).LoadViewState(list[6]);
		}

		object IStateManager.SaveViewState()
		{
			// Like HeaderStyle, everything is marked dirty first, so the values set before tracking
			// began are saved too. The images are fully marked dirty below.
			this.SetDirty();
			object[] list = new Object[7];

			if (_viewState != null)
				list[0] = ((IStateManager)_viewState).SaveViewState();
			
			if (HasHoverStyle())
				list[1] = ((IStateManager)HoverStyle).SaveViewState();
			
			if (HasSelectedStyle())
				list[2] = ((IStateManager)SelectedStyle).SaveViewState();
			
			if (HasDefaultStyle())
				list[3] = ((IStateManager)DefaultStyle).SaveViewState();

			// The key is always written, even when it is null, so slot 4 is filled on every save.
			list[4] = this.Key;
				
			if (_labels != null)
				list[5] = ((IStateManager)_labels).SaveViewState();

			if (_images != null)
			{
				_images.SetDirty();
				list[6] = ((IStateManager)_images).SaveViewState();
			}

			return list;
		}

		void IStateManager.TrackViewState()
		{
			// The flag is set first so that objects created lazily from now on also start
			// tracking.
			this.IsTrackingViewState = true;

			if(_viewState != null)
				((IStateManager)this._viewState).TrackViewState();
			
			if (this.hoverStyle != null)
				((IStateManager)this.HoverStyle).TrackViewState();
			
			if (this.selectedStyle != null)
				((IStateManager)this.SelectedStyle).TrackViewState();
			
			if (this.defaultStyle != null)
				((IStateManager)this.DefaultStyle).TrackViewState();

			if (_labels != null)
				((IStateManager)Labels).TrackViewState();

			if (_images != null)
				((IStateManager)Images).TrackViewState();
		}
		#endregion
	}
}
