using System.ComponentModel;

namespace Infragistics.Web.UI.Framework
{
    /// <summary>
    /// Used to specify a button with mouse down and hover states shown using different images
    /// </summary>
    public class ImageButton : ImageObject
    {
        /// <summary>
        /// Set only by SetupDefaultImages and kept outside the property state, so it never affects
        /// IsEmpty.
        /// </summary>
        private string _defaultPressedImageName;
        /// <summary>
        /// The client property flag for mouse down/pressed state image url
        /// </summary>
        protected const string PressedImageUrlID = "p";

        /// <summary>
        /// Creates a new instance of an ImageButton
        /// </summary>
        public ImageButton(RunBot runbot, string markerName, string defaultAltText)
            : base(runbot, markerName, defaultAltText)
        {
            // Starts empty rather than null until defaults are set up.
            _defaultPressedImageName = "";
        }

        /// <summary>
        /// Gets/sets the mouse down state image url for the image button
        /// </summary>
        [LocalizedDescription("LD_P_ImageButtonPressedUrl")]
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        public string PressedImageUrl
        {
            // Reads "" when unset, matching the DefaultValue attribute.
            get { return GetValue( PressedImageUrlID, ""); }
            set { SetValue( PressedImageUrlID, value); }
        }

		/// <summary>
		/// Write client only properties out to the display
		/// </summary>
		protected override void SaveClientOnlyProperties()
		{
            base.SaveClientOnlyProperties();
            // Written after the base client properties. ResolveImageUrl gets the preset default
            // name alongside the set url, so the preset is still passed when PressedImageUrl is
            // unset.
            WriteClientOnlyProperty( PressedImageUrlID, ResolveImageUrl(PressedImageUrl, _defaultPressedImageName));
        }

        /// <summary>
        /// Gets whether the ImageButton is in its default/empty state or whether properties have been modified
        /// </summary>
        public override bool IsEmpty { get { return base.IsEmpty && PressedImageUrl.Length == 0; } }

        /// <summary>
        /// INTERNAL USE ONLY.
        /// Used to setup a set of default images.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void SetupDefaultImages(string defaultImageName, string defaultHoverImageName, string defaultPressedImageName)
        {
            // The base overload presets the normal and hover images.
            SetupDefaultImages(defaultImageName, defaultHoverImageName);
            _defaultPressedImageName = defaultPressedImageName;
        }

    }
}
