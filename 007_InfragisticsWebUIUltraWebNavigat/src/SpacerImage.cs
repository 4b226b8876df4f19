using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;
using System.ComponentModel.Design;

using Infragistics.WebUI.Shared;
using Infragistics.WebUI.WebControls;
using Infragistics.WebUI.UltraWebNavigator;

namespace Infragistics.WebUI.UltraWebNavigator
{
    /// <summary>
    /// Class used to get and set spacer images with a width.
    /// </summary>
    public class SpacerImage : SimpleImage
    {
        /// <summary>
        /// View state key for the width. Only a Unit stored under this key counts as a set width.
        /// </summary>
        private const string ID_WIDTH = "width";
        /// <summary>
        /// Width used when none is stored: 25 pixels. It matches the "25px" DefaultValue on Width,
        /// so the designer and ShouldSerializeWidth agree on what the default is.
        /// </summary>
        private static readonly Unit defaultWidth = Unit.Pixel(25);

        /// <summary>
        /// Constructor for the SpacerImage object
        /// </summary>
        public SpacerImage()
		{
		}

		/// <summary>
        /// Constructor for the SpacerImage object.
		/// </summary>
		/// <param name="imageUrlResolutionProvider">provided for infrastructure</param>
        internal SpacerImage(IProvideImageDirectoryResolution imageUrlResolutionProvider)
			: base(imageUrlResolutionProvider)
		{
		}

		/// <summary>
        /// Constructor for the SpacerImage object.
		/// </summary>
		/// <param name="imageUrlResolutionProvider">provided for infrastructure</param>
		/// <param name="isTrackingViewState">provided for infrastructure</param>
        internal SpacerImage(IProvideImageDirectoryResolution imageUrlResolutionProvider, bool isTrackingViewState)
			: base(imageUrlResolutionProvider, isTrackingViewState)
		{
		}

		#region Properties

        /// <summary>
        /// Gets or sets the width of the image from the <see cref="SimpleImage"/> class.
        /// </summary>
        [DefaultValue(typeof(Unit), "25px"),
        LocalizedDescription("LD_XPSpacerWidth"),
        NotifyParentProperty(true)]
        public virtual Unit Width
		{
			get
			{
				// A missing entry reads as null. Null fails the Unit test below, so an unset width
				// reads as the default.
				object obj = this.ViewState[ID_WIDTH];
                // Any stored value that is not a Unit is ignored here and the default is returned.
                if (obj is Unit == false)
				{
					return defaultWidth;
				}
				else
				{	
					return (Unit)obj;
				}
			}
            set
            {
                // Storing 25px explicitly still counts as default for serialization.
                // ShouldSerializeWidth compares values, not whether an entry is present.
                ViewState[ID_WIDTH] = value;
            }
		}

        /// <summary>
        /// Indicates whether the width is being serialized.
        /// </summary>
        /// <returns>True if width is to be serialized, otherwise false.</returns>
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        protected virtual bool ShouldSerializeWidth()
		{
			// Serialize only a width that differs from the default. For example, 25px gives false
			// and 30px gives true.
			return this.Width != defaultWidth;
		}

		#endregion //Properties

        /// <summary>
        /// Indicates whether any property of this object is to be serialized.
        /// </summary>
        /// <returns>true if its serializable, false otherwise.</returns>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override bool ShouldSerialize()
		{
			// The image is serialized if the base has anything to keep or the width is not the
			// default.
			return base.ShouldSerialize() || this.ShouldSerializeWidth();
		}

        /// <summary>
        /// Returns boolean to indicate if there is any state information worth keeping.
        /// </summary>
        /// <returns>value indicating if there was any state information.</returns>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override bool IsEmpty()
		{	
			// Empty only when the base is empty and the width equals the default. A stored 25px
			// therefore still counts as empty.
			return 
				base.IsEmpty() &&
				!this.ShouldSerializeWidth();
				
		}

        /// <summary>
        /// Resets the state for this object.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override void Reset()
		{
			// The base is reset first, then the width is written back. Writing the default stores
			// an entry in view state rather than removing it.
			base.Reset();

			// Set custom properties to the their default values.
			this.Width = defaultWidth;
		}

        /// <summary>
        /// Renders additional properties
        /// </summary>
        /// <param name="writer">htmlTextWriter object</param>
        protected override void OnRenderAdditionalProperties(HtmlTextWriter writer)
		{
			base.OnRenderAdditionalProperties(writer);

			// An empty Unit emits no width style. The default renders as a "width" style of 25px.
			if ( !this.Width.IsEmpty )
			{
				// Unit.ToString yields CSS text such as "25px", which is written as an inline
				// style.
				writer.AddStyleAttribute("width", this.Width.ToString());
			}
		}
	}
}
