using System;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Collections;
using System.Drawing.Design;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.Design;
using System.Globalization;
using Style = Infragistics.WebUI.Shared.Style;

namespace Infragistics.WebUI.WebDropDown
{
	/// <summary>
	/// Defines the images and styles of the drop-down button
	/// </summary>
	public class DropButton : IStateManager
	{
		internal const string Image1Name  = "igsch_xpblueup.gif";
		internal const string Image2Name  = "igsch_xpbluedn.gif";

		internal const string DefImageUp	= "";
		internal const string DefImageDown	= "";
		internal const string DefImageHover	= "";
		internal const string DefImageDisabled	= "";

		private Style style;
		private Style hoverStyle;
		internal object owner;
		
		private bool isTrackingViewState;
		private StateBag viewState;

		#region Infrastructure

		/// <summary>
		/// Constructor for DropButton object
		/// </summary>
		public DropButton()
		{
		}

		#endregion

		/// <summary>
		/// Returns/Sets the alt attribute in title attribute for the  image.
		/// </summary>
		[LocalizedDescription("LD_DropButton_P_AlternateText")]				
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		public string AlternateText
		{
			get 
			{
				object oValue = this.ViewState["alt"];
				return oValue is string ? (string)oValue : string.Empty; 
			}
			set 
            {
                this.ViewState["alt"] = value; 
            }
		}

		/// <summary>
		/// Returns/Sets the Image Url used to Render button. This represents the Image to display when the Dropdown is NOT Dropped
		/// </summary>
		[LocalizedDescription("LD_DropButton_P_ImageUrl1")]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[LocalizedCategory("LC_Images")]
		[UrlProperty]
		[NotifyParentProperty(true )]
		[DefaultValue("")]
		public string ImageUrl1
		{
			get 
			{
				object oValue = this.ViewState["ImageUrl1"];
				return oValue is string ? (string)oValue : "";
			}
			set 
            {
                this.ViewState["ImageUrl1"] = value; 
            }
		}
      
		/// <summary>
		/// Returns/Sets the Image Url used to Render button. This represents the Image to display when the Dropdown is Dropped
		/// </summary>
		[LocalizedDescription("LD_DropButton_P_ImageUrl2")]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[LocalizedCategory("LC_Images")]
		[UrlProperty]
		[NotifyParentProperty(true)]  
		[DefaultValue("")]
		public string ImageUrl2
		{
			get 
			{
				object oValue = this.ViewState["ImageUrl2"];
				return oValue is string ? (string)oValue : "";
			}
			set 
            {
                this.ViewState["ImageUrl2"] = value; 
            }
		}

		/// <summary>
		/// Returns/Sets the Image Url used to Render button.
		/// </summary>
		[LocalizedDescription("LD_DropButton_P_ImageUrlHover")]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[LocalizedCategory("LC_Images")]
		[NotifyParentProperty(true)]
		[DefaultValue("")]
		[UrlProperty]
		public string ImageUrlHover
		{
			get 
			{
				object oValue = this.ViewState["ImageUrlHover"];
				return oValue is string ? (string)oValue : "";
			}
			set 
            {
                this.ViewState["ImageUrlHover"] = value; 
            }
		}
      
		/// <summary>
		/// Returns/Sets the ImageUrl for the Disabled state
		/// </summary>
		[LocalizedDescription("LD_DropButton_P_ImageUrlDisabled")]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[NotifyParentProperty(true)]
		[LocalizedCategory("LC_Images")]
		[UrlProperty]
		[DefaultValue("")]
		public string ImageUrlDisabled
		{
			get 
			{
				object oValue = this.ViewState["ImageUrlDisabled"];
				return oValue is string ? (string)oValue : "";
			}
			set 
            {
                this.ViewState["ImageUrlDisabled"] = value; 
            }
		}

		#region Style

		/// <summary>
		/// Returns/sets Css style definition.
		/// </summary>
		[LocalizedDescription("LD_DropButton_P_Style")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[NotifyParentProperty(true)]
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[Editor("Infragistics.WebUI.Design.StyleEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		public Style Style
		{
			get
			{
				if (this.style == null)
				{
					this.style = new Style();
					if (IsTrackingViewState)					
						((IStateManager)this.style).TrackViewState();
				}

				return this.style;
			}
			set
			{			
				this.style	= value;					
				if (IsTrackingViewState && this.style != null)
					((IStateManager)this.style).TrackViewState();
			}
		}            		
		/// <summary>
		/// Determines whether Style instance should be serialized by the ASP.NET design-time serializer.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeStyle ()
		{ 
			return Style.HasData(this.style);
		}
		/// <summary>
		/// Resets style to its initial state.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetStyle()
		{
			if (this.style != null )
			{
				this.style.Reset();
                UpdateDesigner();
			}
		}
		#endregion	//Style

		#region Style
		/// <summary>
		/// Returns the HoverStyle object
		/// </summary>
		[LocalizedDescription("LD_DropButton_P_HoverStyle")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[NotifyParentProperty(true)]
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[Editor("Infragistics.WebUI.Design.StyleEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DefaultValue(null)]
		public Style HoverStyle
		{
			get
			{
				if (this.hoverStyle == null)
				{
					this.hoverStyle = new Style();
					if (IsTrackingViewState)					
						((IStateManager)this.hoverStyle).TrackViewState();
				}

				return this.hoverStyle;
			}
			set
			{			
				this.hoverStyle		= value;					
				if(IsTrackingViewState && this.hoverStyle != null)
					((IStateManager)this.hoverStyle).TrackViewState();
			}
		}            		
		/// <summary>
		/// Determines whether Style instance should be serialized by the ASP.NET design-time serializer.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeHoverStyle ()
		{ 
			return Style.HasData(this.hoverStyle);
		}
		/// <summary>
		/// Resets style to its initial state.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetHoverStyle()
		{
			if (this.hoverStyle  != null)
			{
				this.hoverStyle.Reset();
                UpdateDesigner();
			}
		}
		#endregion	//Style

		/// <summary>
		/// Used by Visual Studio .NET designer to display a text identifying this class
		/// </summary>
		public override string ToString()
		{
			string strRet = string.Empty;
			if( this.HasData() )
			{
				try
				{
					strRet = Design.SR.GetString( "ToString_HasData" );
				}
				catch ( System.Resources.MissingManifestResourceException ) { }

			}
			return strRet;
		}

		internal bool HasData()
		{

			return !this.ImageUrl1.ToLower( CultureInfo.InvariantCulture ).Equals( DefImageUp.ToLower( CultureInfo.InvariantCulture ) ) ||
				!this.ImageUrl2.ToLower( CultureInfo.InvariantCulture ).Equals( DefImageDown.ToLower( CultureInfo.InvariantCulture ) ) || 
				Style.HasData( this.style ) ||
				Style.HasData( this.hoverStyle );
		}

		/// <summary>
		/// Resets all properties to their default values
		/// </summary>
		public void Reset()
		{           
			if (this.viewState != null)
				this.viewState.Clear();


			if(this.style != null)
				this.style.Reset();




			if(this.hoverStyle != null)
				this.hoverStyle.Reset();
		}

		internal void UpdateDesigner()
		{
			Infragistics.WebUI.Shared.Style.UpdateDesigner( this.owner , "DropButton" );
		}

		/// <summary>
		/// Gets or sets whether the view state is tracked
		/// </summary>
		protected bool IsTrackingViewState
		{
			get { return this.isTrackingViewState; }
			set { this.isTrackingViewState = value; }
		}

		/// <summary>
		/// Returns the view state repository for this object
		/// </summary>
		[Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		protected StateBag ViewState
		{
			get
			{
				if (this.viewState == null)
				{
					this.viewState = new StateBag(false);
					if (this.IsTrackingViewState)
						((IStateManager)this.viewState).TrackViewState();
				}
				return this.viewState;
			}
		}

		/// <summary>
		/// This method is used to set all viewstate to be dirty
		/// </summary>
		/// <remarks>
		/// Because the viewstate could contain links to objects returned from ToObject, those objects need to be invalidated
		/// if another one comes along. This is important in cases where the object referenced in the viewstate is a Collection -
		/// a new item cannot be added to null (because a new item hasnt been added) so a new Collection must be created.
		/// To do this, the dirty flag must be set by iterating through all viewstate keys and calling SetItemDirty
		/// </remarks>
		internal void SetDirty()
		{
			if ( this.viewState != null )
			{
				ICollection keys = this.viewState.Keys;
				foreach ( string key in keys )
				{
					this.viewState.SetItemDirty( key, true );
				}
			}
		}


		#region IStateManager Members

		bool IStateManager.IsTrackingViewState
		{
			get { return this.IsTrackingViewState; }
		}

		void IStateManager.LoadViewState(object state)
		{
			object[] arrState = null;


			if (state == null)
				return;

			arrState = (object[]) state;
			if (arrState[0] != null)
				((IStateManager)this.ViewState).LoadViewState(arrState[0]);

			if (arrState[1] != null)
				((IStateManager)this.Style).LoadViewState(arrState[1]);


			if (arrState[2] != null)
				((IStateManager)this.HoverStyle).LoadViewState(arrState[2]);
		}

		object IStateManager.SaveViewState()
		{
			object[] arrState = new object[3];
			if (this.viewState != null)
			{
				arrState[0] = ((IStateManager)this.viewState).SaveViewState();
			}

			if (this.style != null)
				arrState[1] = ((IStateManager) this.Style).SaveViewState();

			if (this.hoverStyle != null)
				arrState[2] = ((IStateManager) this.HoverStyle).SaveViewState();
			return arrState;
		}

		void IStateManager.TrackViewState()
		{
			this.IsTrackingViewState = true;
			if (this.viewState != null)
				((IStateManager)this.viewState).TrackViewState();

			if (this.style != null)
				((IStateManager) this.Style).TrackViewState();


			if (this.hoverStyle != null)
				((IStateManager) this.HoverStyle).TrackViewState();
		}

		#endregion
	}
}
