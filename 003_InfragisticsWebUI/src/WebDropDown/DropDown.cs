namespace Infragistics.WebUI.WebDropDown
{
    /// <summary>
    /// Panel layout mode on a DropDown
    /// </summary>
    public enum PanelLayout
    {
        /// <summary>
        /// Automatically calculate the height of the panel element.
        /// </summary>
        Auto,

        /// <summary>
        /// Approximate panel element height based on the <see cref="DropDownPanel.ItemHeight">ItemHeight</see> 
        /// and the <see cref="DropDownPanel.VisibleItemCount">VisibleItemCount</see> properties.
        /// </summary>
        Fixed
    }

    /// <summary>
    /// An alignment of the panel element of the WebDropDown displayed relative to the edge of the WebDropDown.
    /// </summary>
    public enum DropDownAlignment
    {
        /// <summary>
        /// The left edge of the panel element will be aligned with the left 
        /// edge of the WebDropDown.
        /// </summary>
        Left,
        /// <summary>
        /// The center of the panel element will be aligned with the center of 
        /// the WebDropDown.
        /// </summary>
        Center,
        /// <summary>
        /// The right edge of the panel element will be aligned with the right 
        /// edge of the WebDropDown.
        /// </summary>
        Right
    }

    /// <summary>
    /// The visual effect used when the panel element expands.
    /// </summary>
    public enum ExpandEffectType
    {
        /// <summary>
        /// Use the effect specified by the expandeffect attribute on the ie:dropdown default style.
        /// </summary>
        NotSet,
        /// <summary>
        /// These names presumably map to the expandeffect values; renaming one changes what is
        /// emitted.
        /// </summary>
        Fade,
        Iris,
        Slide,
        RandomDissolve,
        GradientWipe,
        Pixelate
    }
}
