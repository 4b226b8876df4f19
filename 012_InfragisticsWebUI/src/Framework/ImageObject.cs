#region using directives

using System;
using System.ComponentModel;
using System.Web.UI;

#endregion

namespace Infragistics.Web.UI.Framework
{
	/// <summary>
	/// Image with optional hover image, alt text and visibility. It is rendered as an img tag and
	/// serialises resolved URLs as client-only properties.
	/// </summary>
	public class ImageObject : ObjectBase
	{
		#region Constants

		protected const string ImageUrlID		= "i";
		protected const string HoverImageUrlID	= "h";
		protected const string AltTextID		= "a";
		protected const string VisibleID		= "v";
		protected const string CurrentStateID	= "s";
		internal const string DEFAULTALTTEXT = "[Default]";

		#endregion // Constants

		#region Member Variables

		// Default values for all properties of this class.
		private string _defaultImageName;
		private string _defaultHoverImageName;
		private string _defaultAltText;
		private string _markerName;
		private Infragistics.Web.UI.Framework.AppStyling.StyleBot _styleBot;    
    
    	private RunBot _runBot;
        #endregion // Member Variables

        #region Constructor

        /// <summary>
        /// runbot may be null. The style bot is then unset, image URLs are used unresolved and no
        /// marker attribute is rendered.
        /// </summary>
        public ImageObject(RunBot runbot, string markerName, string defaultAltText)
			: base(true)
		{
			this._defaultImageName	= "";
			this._defaultHoverImageName	= "";
			this._defaultAltText	= defaultAltText;

			this._runBot = runbot;

			if (runbot != null)
			{
				this._styleBot = this._runBot.StyleBot;	
			}

            this._markerName = markerName;
		}

		#endregion // Constructor

		#region Properties

		#region Public Properties

		#region ImageUrl

		[LocalizedDescription("LD_P_ImageButtonUrl")]
		[NotifyParentProperty(true)]
		[DefaultValue("")]
		public string ImageUrl
		{
			get { return this.GetValue(ImageUrlID, ""); }
			set { this.SetValue(ImageUrlID, value); }
		}

		#endregion // ImageUrl

		#region HoverImageUrl

		[LocalizedDescription("LD_P_ImageButtonHoverUrl")]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		public string HoverImageUrl
		{
			get { return this.GetValue(HoverImageUrlID, ""); }
			set { this.SetValue(HoverImageUrlID, value); }
		}

		#endregion // HoverImageUrl

		#region AltText

		[DefaultValue(DEFAULTALTTEXT)]
		[LocalizedDescription("LD_P_ImageButtonAltText")]
		[NotifyParentProperty(true)]
		public virtual string AltText
		{
			// The "[Default]" sentinel stands for the constructor's defaultAltText, which is
			// substituted at render time in GetRenderAltText.
			get { return this.GetValue(AltTextID, ImageObject.DEFAULTALTTEXT); }
			set { this.SetValue(AltTextID, value); }
		}
		
		#endregion // AltText

		#region Visible

        [NotifyParentProperty(true)]
        [DefaultValue(true)]
		[LocalizedDescription("LD_P_ImageButtonVisible")]
		public virtual bool Visible
		{
			get { return this.GetValue(VisibleID, true); }
			set { this.SetValue(VisibleID, value); }
		}

		#endregion // Visible
        #region StyleComponent
		protected Infragistics.Web.UI.Framework.AppStyling.StyleBot StyleBot
        {
            get
            {
                return this._styleBot;
            }
        }
		#endregion //StyleComponent
		#endregion // Public Properties

		#region Protected Properties

		#endregion // Protected Properties

		#region Base Class Overrides

		public override bool IsEmpty
		{
			get
			{
				if (false == this.IsDataPossible)
					return true;

				// Empty while each property holds its default: AltText the "[Default]" sentinel and
				// Visible the value ResolveVisibleDefault gives.
				return (
					(this.ImageUrl.Length == 0) && 
					(this.HoverImageUrl.Length == 0) && 
					(this.AltText == ImageObject.DEFAULTALTTEXT) && 
					(this.Visible == this.ResolveVisibleDefault())
					);
			}
		}

		

		#endregion // Base Class Overrides

		#region RunBot

		/// <summary>
		/// Gets the RunBot which contains information specific to the session.
		/// </summary>
		protected RunBot RunBot
		{
		    get
		    {
		        return this._runBot;
		    }
		}

		#endregion // RunBot

		#endregion // Properties

		#region Methods

		#region Base Class Overrides

		public override string ToString()
		{
			if (this.IsEmpty)
				return string.Empty;

			string str = SR.GetString("LD_HasData");
			return (str != null && str.Length > 0) ? str : "(Has Data)";
		}

		#endregion // Base Class Overrides

		#region Protected 

		/// <summary>
		/// An empty url falls back to defaultUrl. If both are empty, the result is the empty string
		/// and no style bot lookup happens.
		/// </summary>
		protected string ResolveImageUrl(string url, string defaultUrl)
		{
			if (String.IsNullOrEmpty(url))
				url = defaultUrl;

			if (false == String.IsNullOrEmpty(url))
			{
				if (null != _styleBot)
					return this.StyleBot.ResolveImageUrl(url);
				else
					return url;
			}

			return "";
		}

		protected virtual bool ResolveVisibleDefault()
		{
			// No defaults can be utilized
			return true;
		}

		protected virtual void SaveClientOnlyProperties()
		{
			// Save off resolved properties as client-only properties
			this.WriteClientOnlyProperty(ImageUrlID, this.ResolveImageUrl(this.ImageUrl, _defaultImageName));
			this.WriteClientOnlyProperty(HoverImageUrlID, this.ResolveImageUrl(this.HoverImageUrl, _defaultHoverImageName));
			// The state id is always written, while empty URLs are dropped by
			// WriteClientOnlyProperty.
			this.WriteClientOnlyProperty(CurrentStateID, this.GetCurrentState());
		}

		protected virtual string GetCurrentState()
		{
			// Returns the id of the normal image key, "i", as the current state. Subclasses with
			// more images return another key.
			return ImageUrlID;
		}

		// People should Always override this method when they have more than one image so they aren't relying on the client side to Resolve the image path.
		/// <summary>
		/// Resolve the Image Url Including the path.
		/// </summary>
		/// <returns></returns>
		protected virtual string GetRenderImageUrl()
		{
			return this.ResolveImageUrl(this.ImageUrl, _defaultImageName);
		}
		// People should Always override this method when they have more than one image so they aren't relying on the client side to Resolve the Alttext.
		/// <summary>
		/// Resolve the ALT text.
		/// </summary>
		/// <returns></returns>
		protected virtual string GetRenderAltText()
		{
			if (this.AltText == ImageObject.DEFAULTALTTEXT)
				return this._defaultAltText;

			return this.AltText;
		}

		#endregion // Protected 

		#region Object Overrides

		protected override void SaveClientProperties()
		{
			base.SaveClientProperties();

			// Only write out the images if the control is visible.
			if (this.Visible)
				this.SaveClientOnlyProperties();
		}

		// Used to ignore empty values.
		protected override void WriteClientOnlyProperty(string name, object prop)
		{
			// Every value passed here must be a string, because the cast throws for any other
			// type.
			if ( false == string.IsNullOrEmpty((string)prop))
				base.WriteClientOnlyProperty(name, prop);
		}

		#endregion // Object Overrides

		#region Public 

		public virtual void Render(HtmlTextWriter writer)
		{
			string altText = this.GetRenderAltText();
			if (false == string.IsNullOrEmpty(altText))
				writer.AddAttribute(HtmlTextWriterAttribute.Alt, altText);
            if (null != this._runBot)
			    this.RunBot.AddXAttribute(writer, "mkr", this._markerName);

			// Src is always written, even when empty.
			writer.AddAttribute(HtmlTextWriterAttribute.Src, this.GetRenderImageUrl());


			writer.RenderBeginTag(HtmlTextWriterTag.Img);
			writer.RenderEndTag();
		}

		/// <summary>
		/// Used to set the default images (i.e. backing store values) to be used when the user doesn't specify individual images.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void SetupDefaultImages(string defaultImageName, string defaultHoverImageName)
		{
			this._defaultHoverImageName	= defaultHoverImageName;
			this._defaultImageName		= defaultImageName;
		}

		#endregion // Public 

		#endregion // Methods
	} // end of class ImageObject

	/// <summary>
	/// Image button with an added disabled image. The disabled URL is serialised after the base
	/// class properties.
	/// </summary>
	public class DisabledImageButton : ImageButton
	{
		protected const string DisabledImageUrlID = "d";

		private string _defaultDisabledImageName;

		#region Constructor

		public DisabledImageButton(RunBot runbot, string markerName, string defaultAltText)
			: base(runbot, markerName, defaultAltText)
		{
			this._defaultDisabledImageName  = "";
		}

		#endregion // Constructor
		
		#region DisabledImageUrl

		[LocalizedDescription("LD_P_ImageButtonDisabledImageUrl")]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		public virtual string DisabledImageUrl
		{
			get { return this.GetValue(DisabledImageUrlID, ""); }
			set { this.SetValue(DisabledImageUrlID, value); }
		}

		#endregion // DisabledImageUrl

		protected override void SaveClientOnlyProperties()
		{
			base.SaveClientOnlyProperties();

			this.WriteClientOnlyProperty(DisabledImageUrlID, this.ResolveImageUrl(this.DisabledImageUrl, _defaultDisabledImageName));
		}

		public override bool IsEmpty
		{
			get
			{
				// Empty only when the base is empty and no disabled image is set.
				return base.IsEmpty && (this.DisabledImageUrl.Length == 0);
			}
		}


		/// <summary>
		/// Used to set the default images (i.e. backing store values) to be used when the user doesn't specify individual images.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void SetupDefaultImages(string defaultImageName, string defaultHoverImageName, 
			                           string defaultPressedImageName, string defaultDisabledImageName)
		{
			// Calls the three-argument overload from the ImageButton base class.
			this.SetupDefaultImages(defaultImageName, defaultHoverImageName, defaultPressedImageName);
			this._defaultDisabledImageName  = defaultDisabledImageName;
		}

	} // end of class DisabledImageButton
} // end of namespace
