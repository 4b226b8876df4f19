#pragma warning disable 1591

namespace Infragistics.Web.UI.Resources {
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    internal class SliderStrings {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal SliderStrings() {
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Infragistics.Web.UI.Resources.SliderStrings", typeof(SliderStrings).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        internal static string LD_SliderAutoPostBackFlags_P_ValueChanged {
            get {
                return ResourceManager.GetString("LD_SliderAutoPostBackFlags_P_ValueChanged", resourceCulture);
            }
        }
        
        internal static string LD_SliderButton_P_CssClass {
            get {
                return ResourceManager.GetString("LD_SliderButton_P_CssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_Blur {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_Blur", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_ButtonMouseDown {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_ButtonMouseDown", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_ButtonMouseOut {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_ButtonMouseOut", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_ButtonMouseOver {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_ButtonMouseOver", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_Focus {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_Focus", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_FormatValueLabel {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_FormatValueLabel", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_KeyDown {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_KeyDown", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_MarginDoubleClick {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_MarginDoubleClick", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_MarginMouseDown {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_MarginMouseDown", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_ThumbMouseDown {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_ThumbMouseDown", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_ThumbMouseOut {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_ThumbMouseOut", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_ThumbMouseOver {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_ThumbMouseOver", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_ThumbMoving {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_ThumbMoving", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_TickmarkDoubleClick {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_TickmarkDoubleClick", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_TickmarkLabelDoubleClick {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_TickmarkLabelDoubleClick", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_TickmarkLabelMouseDown {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_TickmarkLabelMouseDown", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_TickmarkMouseDown {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_TickmarkMouseDown", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_TrackDoubleClick {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_TrackDoubleClick", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_TrackMouseDown {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_TrackMouseDown", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_ValueChanged {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_ValueChanged", resourceCulture);
            }
        }
        
        internal static string LD_SliderClientEvents_P_ValueChanging {
            get {
                return ResourceManager.GetString("LD_SliderClientEvents_P_ValueChanging", resourceCulture);
            }
        }
        
        internal static string LD_SliderThumb_P_CssClass {
            get {
                return ResourceManager.GetString("LD_SliderThumb_P_CssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderThumb_P_FocusImageUrl {
            get {
                return ResourceManager.GetString("LD_SliderThumb_P_FocusImageUrl", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarkCssClasses_P_LabelCssClass {
            get {
                return ResourceManager.GetString("LD_SliderTickmarkCssClasses_P_LabelCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarkCssClasses_P_LabelsHolderCssClass {
            get {
                return ResourceManager.GetString("LD_SliderTickmarkCssClasses_P_LabelsHolderCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarkCssClasses_P_TickmarkLastBottomCssClass {
            get {
                return ResourceManager.GetString("LD_SliderTickmarkCssClasses_P_TickmarkLastBottomCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarkCssClasses_P_TickmarkLastLeftCssClass {
            get {
                return ResourceManager.GetString("LD_SliderTickmarkCssClasses_P_TickmarkLastLeftCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarkCssClasses_P_TickmarkLastRightCssClass {
            get {
                return ResourceManager.GetString("LD_SliderTickmarkCssClasses_P_TickmarkLastRightCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarkCssClasses_P_TickmarkLastTopCssClass {
            get {
                return ResourceManager.GetString("LD_SliderTickmarkCssClasses_P_TickmarkLastTopCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarkCssClasses_P_TickmarkMajorBottomCssClass {
            get {
                return ResourceManager.GetString("LD_SliderTickmarkCssClasses_P_TickmarkMajorBottomCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarkCssClasses_P_TickmarkMajorLeftCssClass {
            get {
                return ResourceManager.GetString("LD_SliderTickmarkCssClasses_P_TickmarkMajorLeftCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarkCssClasses_P_TickmarkMajorRightCssClass {
            get {
                return ResourceManager.GetString("LD_SliderTickmarkCssClasses_P_TickmarkMajorRightCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarkCssClasses_P_TickmarkMajorTopCssClass {
            get {
                return ResourceManager.GetString("LD_SliderTickmarkCssClasses_P_TickmarkMajorTopCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarkCssClasses_P_TickmarkMinorBottomCssClass {
            get {
                return ResourceManager.GetString("LD_SliderTickmarkCssClasses_P_TickmarkMinorBottomCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarkCssClasses_P_TickmarkMinorLeftCssClass {
            get {
                return ResourceManager.GetString("LD_SliderTickmarkCssClasses_P_TickmarkMinorLeftCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarkCssClasses_P_TickmarkMinorRightCssClass {
            get {
                return ResourceManager.GetString("LD_SliderTickmarkCssClasses_P_TickmarkMinorRightCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarkCssClasses_P_TickmarkMinorTopCssClass {
            get {
                return ResourceManager.GetString("LD_SliderTickmarkCssClasses_P_TickmarkMinorTopCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarkCssClasses_P_TickmarksHolderBottomCssClass {
            get {
                return ResourceManager.GetString("LD_SliderTickmarkCssClasses_P_TickmarksHolderBottomCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarkCssClasses_P_TickmarksHolderLeftCssClass {
            get {
                return ResourceManager.GetString("LD_SliderTickmarkCssClasses_P_TickmarksHolderLeftCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarkCssClasses_P_TickmarksHolderRightCssClass {
            get {
                return ResourceManager.GetString("LD_SliderTickmarkCssClasses_P_TickmarksHolderRightCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarkCssClasses_P_TickmarksHolderTopCssClass {
            get {
                return ResourceManager.GetString("LD_SliderTickmarkCssClasses_P_TickmarksHolderTopCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarks_P_CssClasses {
            get {
                return ResourceManager.GetString("LD_SliderTickmarks_P_CssClasses", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarks_P_FirstTickmark {
            get {
                return ResourceManager.GetString("LD_SliderTickmarks_P_FirstTickmark", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarks_P_LabelClickAction {
            get {
                return ResourceManager.GetString("LD_SliderTickmarks_P_LabelClickAction", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarks_P_LabelDoubleClickAction {
            get {
                return ResourceManager.GetString("LD_SliderTickmarks_P_LabelDoubleClickAction", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarks_P_LabelsFormatString {
            get {
                return ResourceManager.GetString("LD_SliderTickmarks_P_LabelsFormatString", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarks_P_LabelsLocation {
            get {
                return ResourceManager.GetString("LD_SliderTickmarks_P_LabelsLocation", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarks_P_LastTickmark {
            get {
                return ResourceManager.GetString("LD_SliderTickmarks_P_LastTickmark", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarks_P_Location {
            get {
                return ResourceManager.GetString("LD_SliderTickmarks_P_Location", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarks_P_NumberOfLabels {
            get {
                return ResourceManager.GetString("LD_SliderTickmarks_P_NumberOfLabels", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarks_P_NumberOfMajorTickmarks {
            get {
                return ResourceManager.GetString("LD_SliderTickmarks_P_NumberOfMajorTickmarks", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarks_P_NumberOfMinorTickmarks {
            get {
                return ResourceManager.GetString("LD_SliderTickmarks_P_NumberOfMinorTickmarks", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarks_P_TickmarkClickAction {
            get {
                return ResourceManager.GetString("LD_SliderTickmarks_P_TickmarkClickAction", resourceCulture);
            }
        }
        
        internal static string LD_SliderTickmarks_P_TickmarkDoubleClickAction {
            get {
                return ResourceManager.GetString("LD_SliderTickmarks_P_TickmarkDoubleClickAction", resourceCulture);
            }
        }
        
        internal static string LD_SliderTrack_P_Behavior {
            get {
                return ResourceManager.GetString("LD_SliderTrack_P_Behavior", resourceCulture);
            }
        }
        
        internal static string LD_SliderTrack_P_ClickAction {
            get {
                return ResourceManager.GetString("LD_SliderTrack_P_ClickAction", resourceCulture);
            }
        }
        
        internal static string LD_SliderTrack_P_CssClass {
            get {
                return ResourceManager.GetString("LD_SliderTrack_P_CssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTrack_P_DoubleClickAction {
            get {
                return ResourceManager.GetString("LD_SliderTrack_P_DoubleClickAction", resourceCulture);
            }
        }
        
        internal static string LD_SliderTrack_P_HoverCssClass {
            get {
                return ResourceManager.GetString("LD_SliderTrack_P_HoverCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTrack_P_MarginCssClass {
            get {
                return ResourceManager.GetString("LD_SliderTrack_P_MarginCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTrack_P_Value1CssClass {
            get {
                return ResourceManager.GetString("LD_SliderTrack_P_Value1CssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderTrack_P_Value2CssClass {
            get {
                return ResourceManager.GetString("LD_SliderTrack_P_Value2CssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderValueLabel_P_CssClass {
            get {
                return ResourceManager.GetString("LD_SliderValueLabel_P_CssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderValueLabel_P_FloatHoverCssClass {
            get {
                return ResourceManager.GetString("LD_SliderValueLabel_P_FloatHoverCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SliderValueLabel_P_FormatString {
            get {
                return ResourceManager.GetString("LD_SliderValueLabel_P_FormatString", resourceCulture);
            }
        }
        
        internal static string LD_SliderValueLabel_P_Location {
            get {
                return ResourceManager.GetString("LD_SliderValueLabel_P_Location", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_E_ValueChanged {
            get {
                return ResourceManager.GetString("LD_WebSlider_E_ValueChanged", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_AutoPostBackFlags {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_AutoPostBackFlags", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_ButtonStates {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_ButtonStates", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_EnableValue2 {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_EnableValue2", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_Focusable {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_Focusable", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_LargeChange {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_LargeChange", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_MarginClickAction {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_MarginClickAction", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_MarginDoubleClickAction {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_MarginDoubleClickAction", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_MaxValue {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_MaxValue", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_MinusButton {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_MinusButton", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_MinValue {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_MinValue", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_Orientation {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_Orientation", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_PlusButton {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_PlusButton", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_SmallChange {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_SmallChange", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_SnapToSmallChange {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_SnapToSmallChange", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_Thumb1 {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_Thumb1", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_Thumb2 {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_Thumb2", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_ThumbsBehavior {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_ThumbsBehavior", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_ThumbsHolderCssClass {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_ThumbsHolderCssClass", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_ThumbStates {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_ThumbStates", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_Tickmarks {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_Tickmarks", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_Track {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_Track", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_Value1 {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_Value1", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_Value2 {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_Value2", resourceCulture);
            }
        }
        
        internal static string LD_WebSlider_P_ValueLabel {
            get {
                return ResourceManager.GetString("LD_WebSlider_P_ValueLabel", resourceCulture);
            }
        }
    }
}

#pragma warning restore 1591
