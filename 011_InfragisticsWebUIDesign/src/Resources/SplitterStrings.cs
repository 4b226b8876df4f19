namespace Infragistics.Web.UI.Design.Resources {
    using System;
    /// <summary>
    /// This is a strongly typed accessor for one resource table. Each property returns the text for
    /// its key, or null when the key is in none of the satellite or neutral resources.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal class SplitterStrings {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal SplitterStrings() {
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                // The manager is built on first use. Two threads racing here can each create one;
                // the last assignment wins, and both instances read the same resources.
                if (object.ReferenceEquals(resourceMan, null)) {
                    // The base name must match the embedded resource's manifest name exactly, or
                    // every lookup throws MissingManifestResourceException.
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Infragistics.Web.UI.Design.Resources.SplitterStrings", typeof(SplitterStrings).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                // Null, the default, means lookups use the thread's CurrentUICulture. Setting this
                // field changes the culture for every property of the class.
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        internal static string EditPanes {
            get {
                // This returns null when the key is absent from every culture in the fallback
                // chain.
                return ResourceManager.GetString("EditPanes", resourceCulture);
            }
        }
        
        internal static string LD_SplitterAutoPostBackFlags_P_Collapsed {
            get {
                return ResourceManager.GetString("LD_SplitterAutoPostBackFlags_P_Collapsed", resourceCulture);
            }
        }
        
        internal static string LD_SplitterAutoPostBackFlags_P_Expanded {
            get {
                return ResourceManager.GetString("LD_SplitterAutoPostBackFlags_P_Expanded", resourceCulture);
            }
        }
        
        internal static string LD_SplitterAutoPostBackFlags_P_SplitterBarPositionChanged {
            get {
                return ResourceManager.GetString("LD_SplitterAutoPostBackFlags_P_SplitterBarPositionChanged", resourceCulture);
            }
        }
        
        internal static string LD_SplitterBar_P_CollapseButtonCssClass {
            get {
                return ResourceManager.GetString("LD_SplitterBar_P_CollapseButtonCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SplitterBar_P_CollapseNextPaneButton {
            get {
                return ResourceManager.GetString("LD_SplitterBar_P_CollapseNextPaneButton", resourceCulture);
            }
        }
        
        internal static string LD_SplitterBar_P_CollapsePreviousPaneButton {
            get {
                return ResourceManager.GetString("LD_SplitterBar_P_CollapsePreviousPaneButton", resourceCulture);
            }
        }
        
        internal static string LD_SplitterBar_P_CssClass {
            get {
                return ResourceManager.GetString("LD_SplitterBar_P_CssClass", resourceCulture);
            }
        }
        
        internal static string LD_SplitterBar_P_HoverCssClass {
            get {
                return ResourceManager.GetString("LD_SplitterBar_P_HoverCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SplitterBar_P_PressedCssClass {
            get {
                return ResourceManager.GetString("LD_SplitterBar_P_PressedCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SplitterBar_P_ShadowCssClass {
            get {
                return ResourceManager.GetString("LD_SplitterBar_P_ShadowCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SplitterBar_P_ShadowLimitCssClass {
            get {
                return ResourceManager.GetString("LD_SplitterBar_P_ShadowLimitCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SplitterBar_P_ThicknessCssClass {
            get {
                return ResourceManager.GetString("LD_SplitterBar_P_ThicknessCssClass", resourceCulture);
            }
        }
        
        internal static string LD_SplitterButton_P_CollapseAltText {
            get {
                return ResourceManager.GetString("LD_SplitterButton_P_CollapseAltText", resourceCulture);
            }
        }
        
        internal static string LD_SplitterButton_P_CollapseImageHoverUrl {
            get {
                return ResourceManager.GetString("LD_SplitterButton_P_CollapseImageHoverUrl", resourceCulture);
            }
        }
        
        internal static string LD_SplitterButton_P_CollapseImageUrl {
            get {
                return ResourceManager.GetString("LD_SplitterButton_P_CollapseImageUrl", resourceCulture);
            }
        }
        
        internal static string LD_SplitterButton_P_ExpandAltText {
            get {
                return ResourceManager.GetString("LD_SplitterButton_P_ExpandAltText", resourceCulture);
            }
        }
        
        internal static string LD_SplitterButton_P_ExpandImageHoverUrl {
            get {
                return ResourceManager.GetString("LD_SplitterButton_P_ExpandImageHoverUrl", resourceCulture);
            }
        }
        
        internal static string LD_SplitterButton_P_ExpandImageUrl {
            get {
                return ResourceManager.GetString("LD_SplitterButton_P_ExpandImageUrl", resourceCulture);
            }
        }
        
        internal static string LD_SplitterClientEvents_P_CollapseButtonMouseOut {
            get {
                return ResourceManager.GetString("LD_SplitterClientEvents_P_CollapseButtonMouseOut", resourceCulture);
            }
        }
        
        internal static string LD_SplitterClientEvents_P_CollapseButtonMouseOver {
            get {
                return ResourceManager.GetString("LD_SplitterClientEvents_P_CollapseButtonMouseOver", resourceCulture);
            }
        }
        
        internal static string LD_SplitterClientEvents_P_Collapsed {
            get {
                return ResourceManager.GetString("LD_SplitterClientEvents_P_Collapsed", resourceCulture);
            }
        }
        
        internal static string LD_SplitterClientEvents_P_Collapsing {
            get {
                return ResourceManager.GetString("LD_SplitterClientEvents_P_Collapsing", resourceCulture);
            }
        }
        
        internal static string LD_SplitterClientEvents_P_Expanded {
            get {
                return ResourceManager.GetString("LD_SplitterClientEvents_P_Expanded", resourceCulture);
            }
        }
        
        internal static string LD_SplitterClientEvents_P_Expanding {
            get {
                return ResourceManager.GetString("LD_SplitterClientEvents_P_Expanding", resourceCulture);
            }
        }
        
        internal static string LD_SplitterClientEvents_P_SplitterBarMouseDown {
            get {
                return ResourceManager.GetString("LD_SplitterClientEvents_P_SplitterBarMouseDown", resourceCulture);
            }
        }
        
        internal static string LD_SplitterClientEvents_P_SplitterBarMouseOut {
            get {
                return ResourceManager.GetString("LD_SplitterClientEvents_P_SplitterBarMouseOut", resourceCulture);
            }
        }
        
        internal static string LD_SplitterClientEvents_P_SplitterBarMouseOver {
            get {
                return ResourceManager.GetString("LD_SplitterClientEvents_P_SplitterBarMouseOver", resourceCulture);
            }
        }
        
        internal static string LD_SplitterClientEvents_P_SplitterBarMouseUp {
            get {
                return ResourceManager.GetString("LD_SplitterClientEvents_P_SplitterBarMouseUp", resourceCulture);
            }
        }
        
        internal static string LD_SplitterClientEvents_P_SplitterBarMoving {
            get {
                return ResourceManager.GetString("LD_SplitterClientEvents_P_SplitterBarMoving", resourceCulture);
            }
        }
        
        internal static string LD_SplitterClientEvents_P_SplitterBarPositionChanged {
            get {
                return ResourceManager.GetString("LD_SplitterClientEvents_P_SplitterBarPositionChanged", resourceCulture);
            }
        }
        
        internal static string LD_SplitterClientEvents_P_SplitterBarPositionChanging {
            get {
                return ResourceManager.GetString("LD_SplitterClientEvents_P_SplitterBarPositionChanging", resourceCulture);
            }
        }
        
        internal static string LD_SplitterDesigner_AddHorizontalTo2nd {
            get {
                return ResourceManager.GetString("LD_SplitterDesigner_AddHorizontalTo2nd", resourceCulture);
            }
        }
        
        internal static string LD_SplitterDesigner_AddHorizontalTo3rd {
            get {
                return ResourceManager.GetString("LD_SplitterDesigner_AddHorizontalTo3rd", resourceCulture);
            }
        }
        
        internal static string LD_SplitterDesigner_AddHorizontalTo4th {
            get {
                return ResourceManager.GetString("LD_SplitterDesigner_AddHorizontalTo4th", resourceCulture);
            }
        }
        
        internal static string LD_SplitterDesigner_AddHorizontalToLeft {
            get {
                return ResourceManager.GetString("LD_SplitterDesigner_AddHorizontalToLeft", resourceCulture);
            }
        }
        
        internal static string LD_SplitterDesigner_AddHorizontalToRight {
            get {
                return ResourceManager.GetString("LD_SplitterDesigner_AddHorizontalToRight", resourceCulture);
            }
        }
        
        internal static string LD_SplitterDesigner_AddVerticalTo2nd {
            get {
                return ResourceManager.GetString("LD_SplitterDesigner_AddVerticalTo2nd", resourceCulture);
            }
        }
        
        internal static string LD_SplitterDesigner_AddVerticalTo3rd {
            get {
                return ResourceManager.GetString("LD_SplitterDesigner_AddVerticalTo3rd", resourceCulture);
            }
        }
        
        internal static string LD_SplitterDesigner_AddVerticalTo4th {
            get {
                return ResourceManager.GetString("LD_SplitterDesigner_AddVerticalTo4th", resourceCulture);
            }
        }
        
        internal static string LD_SplitterDesigner_AddVerticalToBottom {
            get {
                return ResourceManager.GetString("LD_SplitterDesigner_AddVerticalToBottom", resourceCulture);
            }
        }
        
        internal static string LD_SplitterDesigner_AddVerticalToTop {
            get {
                return ResourceManager.GetString("LD_SplitterDesigner_AddVerticalToTop", resourceCulture);
            }
        }
        
        internal static string LD_SplitterDesigner_DescriptionCategory {
            get {
                return ResourceManager.GetString("LD_SplitterDesigner_DescriptionCategory", resourceCulture);
            }
        }
        
        internal static string LD_SplitterDesigner_Horizontal {
            get {
                return ResourceManager.GetString("LD_SplitterDesigner_Horizontal", resourceCulture);
            }
        }
        
        internal static string LD_SplitterDesigner_Vertical {
            get {
                return ResourceManager.GetString("LD_SplitterDesigner_Vertical", resourceCulture);
            }
        }
        
        internal static string LD_SplitterPane_P_Collapsed {
            get {
                return ResourceManager.GetString("LD_SplitterPane_P_Collapsed", resourceCulture);
            }
        }
        
        internal static string LD_SplitterPane_P_CollapsedDirection {
            get {
                return ResourceManager.GetString("LD_SplitterPane_P_CollapsedDirection", resourceCulture);
            }
        }
        
        internal static string LD_SplitterPane_P_CssClass {
            get {
                return ResourceManager.GetString("LD_SplitterPane_P_CssClass", resourceCulture);
            }
        }
        
        internal static string LD_SplitterPane_P_Locked {
            get {
                return ResourceManager.GetString("LD_SplitterPane_P_Locked", resourceCulture);
            }
        }
        
        internal static string LD_SplitterPane_P_MaxSize {
            get {
                return ResourceManager.GetString("LD_SplitterPane_P_MaxSize", resourceCulture);
            }
        }
        
        internal static string LD_SplitterPane_P_MinSize {
            get {
                return ResourceManager.GetString("LD_SplitterPane_P_MinSize", resourceCulture);
            }
        }
        
        internal static string LD_SplitterPane_P_Size {
            get {
                return ResourceManager.GetString("LD_SplitterPane_P_Size", resourceCulture);
            }
        }
        
        internal static string LD_WebSplitter_E_Collapsed {
            get {
                return ResourceManager.GetString("LD_WebSplitter_E_Collapsed", resourceCulture);
            }
        }
        
        internal static string LD_WebSplitter_E_Expanded {
            get {
                return ResourceManager.GetString("LD_WebSplitter_E_Expanded", resourceCulture);
            }
        }
        
        internal static string LD_WebSplitter_E_SplitterBarPositionChanged {
            get {
                return ResourceManager.GetString("LD_WebSplitter_E_SplitterBarPositionChanged", resourceCulture);
            }
        }
        
        internal static string LD_WebSplitter_E_SplitterPaneSizeChanged {
            get {
                return ResourceManager.GetString("LD_WebSplitter_E_SplitterPaneSizeChanged", resourceCulture);
            }
        }
        
        internal static string LD_WebSplitter_P_AutoPostBackFlags {
            get {
                return ResourceManager.GetString("LD_WebSplitter_P_AutoPostBackFlags", resourceCulture);
            }
        }
        
        internal static string LD_WebSplitter_P_DynamicResize {
            get {
                return ResourceManager.GetString("LD_WebSplitter_P_DynamicResize", resourceCulture);
            }
        }
        
        internal static string LD_WebSplitter_P_Orientation {
            get {
                return ResourceManager.GetString("LD_WebSplitter_P_Orientation", resourceCulture);
            }
        }
        
        internal static string LD_WebSplitter_P_PaneCssClass {
            get {
                return ResourceManager.GetString("LD_WebSplitter_P_PaneCssClass", resourceCulture);
            }
        }
        
        internal static string LD_WebSplitter_P_Panes {
            get {
                return ResourceManager.GetString("LD_WebSplitter_P_Panes", resourceCulture);
            }
        }
        
        internal static string LD_WebSplitter_P_ResizeWithBrowser {
            get {
                return ResourceManager.GetString("LD_WebSplitter_P_ResizeWithBrowser", resourceCulture);
            }
        }
        
        internal static string LD_WebSplitter_P_SplitterBar {
            get {
                return ResourceManager.GetString("LD_WebSplitter_P_SplitterBar", resourceCulture);
            }
        }
    }
}

namespace Infragistics.Web.UI.Design.Resources {
    using System;
    /// <summary>
    /// This is the tree view's resource table, with the same lazy manager and culture rules as
    /// SplitterStrings.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal class TreeViewStrings {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal TreeViewStrings() {
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Infragistics.Web.UI.Resources.TreeViewStrings", typeof(TreeViewStrings).Assembly);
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
        
        internal static string EditNodes {
            get {
                return ResourceManager.GetString("EditNodes", resourceCulture);
            }
        }
    }
}

namespace Infragistics.Web.UI.Design.Resources {
    using System;
    /// <summary>
    /// This is the data grid's resource table. Its base name sits under the Design.Resources
    /// namespace, which is the same name SR lists for WebDataGridStrings.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal class WebDataGridStrings {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal WebDataGridStrings() {
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    // This table is found under the same name SR loads, so both paths read the
                    // same grid texts.
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Infragistics.Web.UI.Design.Resources.WebDataGridStrings", typeof(WebDataGridStrings).Assembly);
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
        
        internal static string LD_CV_CellSelectionChanged {
            get {
                return ResourceManager.GetString("LD_CV_CellSelectionChanged", resourceCulture);
            }
        }
        
        internal static string LD_CV_CellSelectionChanging {
            get {
                return ResourceManager.GetString("LD_CV_CellSelectionChanging", resourceCulture);
            }
        }
        
        internal static string LD_CV_ColumnSelectionChanged {
            get {
                return ResourceManager.GetString("LD_CV_ColumnSelectionChanged", resourceCulture);
            }
        }
        
        internal static string LD_CV_ColumnSelectionChanging {
            get {
                return ResourceManager.GetString("LD_CV_ColumnSelectionChanging", resourceCulture);
            }
        }
        
        internal static string LD_CV_GridEventsScroll {
            get {
                return ResourceManager.GetString("LD_CV_GridEventsScroll", resourceCulture);
            }
        }
        
        internal static string LD_CV_RowSelectionChanged {
            get {
                return ResourceManager.GetString("LD_CV_RowSelectionChanged", resourceCulture);
            }
        }
        
        internal static string LD_CV_RowSelectionChanging {
            get {
                return ResourceManager.GetString("LD_CV_RowSelectionChanging", resourceCulture);
            }
        }
        
        internal static string LD_E_CellSelectionChanged {
            get {
                return ResourceManager.GetString("LD_E_CellSelectionChanged", resourceCulture);
            }
        }
        
        internal static string LD_E_ColumnSelectionChanged {
            get {
                return ResourceManager.GetString("LD_E_ColumnSelectionChanged", resourceCulture);
            }
        }

        internal static string LD_E_RowSelectionChanged {
            get {
                return ResourceManager.GetString("LD_E_RowSelectionChanged", resourceCulture);
            }
        }

        internal static string LD_P_CellClickAction {
            get {
                return ResourceManager.GetString("LD_P_CellClickAction", resourceCulture);
            }
        }
        
        internal static string LD_P_CellSelectType {
            get {
                return ResourceManager.GetString("LD_P_CellSelectType", resourceCulture);
            }
        }
        
        internal static string LD_P_ColumnSelectType {
            get {
                return ResourceManager.GetString("LD_P_ColumnSelectType", resourceCulture);
            }
        }
        
        internal static string LD_P_RowSelectType {
            get {
                return ResourceManager.GetString("LD_P_RowSelectType", resourceCulture);
            }
        }
        
        internal static string LD_WDG_B_P_Enabled {
            get {
                return ResourceManager.GetString("LD_WDG_B_P_Enabled", resourceCulture);
            }
        }
        
        internal static string LD_WDG_E_ColumnSorted {
            get {
                return ResourceManager.GetString("LD_WDG_E_ColumnSorted", resourceCulture);
            }
        }
        
        internal static string LD_WDG_E_PageIndexChanged {
            get {
                return ResourceManager.GetString("LD_WDG_E_PageIndexChanged", resourceCulture);
            }
        }

        internal static string LD_WDG_P_AltItemCssClass {
            get {
                return ResourceManager.GetString("LD_WDG_P_AltItemCssClass", resourceCulture);
            }
        }

        internal static string LD_WDG_P_AutoGenerateColumns {
            get {
                return ResourceManager.GetString("LD_WDG_P_AutoGenerateColumns", resourceCulture);
            }
        }

        internal static string LD_WDG_P_CellSpacing {
            get {
                return ResourceManager.GetString("LD_WDG_P_CellSpacing", resourceCulture);
            }
        }

        internal static string LD_WDG_P_Columns {
            get {
                return ResourceManager.GetString("LD_WDG_P_Columns", resourceCulture);
            }
        }

        internal static string LD_WDG_P_DataKeyFields {
            get {
                return ResourceManager.GetString("LD_WDG_P_DataKeyFields", resourceCulture);
            }
        }

        internal static string LD_WDG_P_Footer {
            get {
                return ResourceManager.GetString("LD_WDG_P_Footer", resourceCulture);
            }
        }

        internal static string LD_WDG_P_FooterCssClass {
            get {
                return ResourceManager.GetString("LD_WDG_P_FooterCssClass", resourceCulture);
            }
        }

        internal static string LD_WDG_P_Header {
            get {
                return ResourceManager.GetString("LD_WDG_P_Header", resourceCulture);
            }
        }

        internal static string LD_WDG_P_HeaderCssClass {
            get {
                return ResourceManager.GetString("LD_WDG_P_HeaderCssClass", resourceCulture);
            }
        }

        internal static string LD_WDG_P_ItemCssClass {
            get {
                return ResourceManager.GetString("LD_WDG_P_ItemCssClass", resourceCulture);
            }
        }

        internal static string LD_WDG_P_Pager {
            get {
                return ResourceManager.GetString("LD_WDG_P_Pager", resourceCulture);
            }
        }

        internal static string LD_WDG_P_SelectedItemCssClass {
            get {
                return ResourceManager.GetString("LD_WDG_P_SelectedItemCssClass", resourceCulture);
            }
        }

        internal static string LD_WDG_P_Selection {
            get {
                return ResourceManager.GetString("LD_WDG_P_Selection", resourceCulture);
            }
        }

        internal static string LD_WDG_P_Sorting {
            get {
                return ResourceManager.GetString("LD_WDG_P_Sorting", resourceCulture);
            }
        }

        internal static string LD_WDG_PAGER_E_PageIndexChanged {
            get {
                return ResourceManager.GetString("LD_WDG_PAGER_E_PageIndexChanged", resourceCulture);
            }
        }

        internal static string LD_WDG_PAGER_P_CurrentPageLinkCssClass {
            get {
                return ResourceManager.GetString(
                    "LD_WDG_PAGER_P_CurrentPageLinkCssClass", resourceCulture);
            }
        }

        internal static string LD_WDG_PAGER_P_EnableAjax {
            get {
                return ResourceManager.GetString("LD_WDG_PAGER_P_EnableAjax", resourceCulture);
            }
        }

        internal static string LD_WDG_PAGER_P_PageIndex {
            get {
                return ResourceManager.GetString("LD_WDG_PAGER_P_PageIndex", resourceCulture);
            }
        }

        internal static string LD_WDG_PAGER_P_PageLinkCssClass {
            get {
                return ResourceManager.GetString("LD_WDG_PAGER_P_PageLinkCssClass", resourceCulture);
            }
        }

        internal static string LD_WDG_PAGER_P_PagerAppearance {
            get {
                return ResourceManager.GetString("LD_WDG_PAGER_P_PagerAppearance", resourceCulture);
            }
        }

        internal static string LD_WDG_PAGER_P_PagerCssClass {
            get {
                return ResourceManager.GetString("LD_WDG_PAGER_P_PagerCssClass", resourceCulture);
            }
        }

        internal static string LD_WDG_PAGER_P_PagerMode {
            get {
                return ResourceManager.GetString("LD_WDG_PAGER_P_PagerMode", resourceCulture);
            }
        }

        internal static string LD_WDG_PAGER_P_PageSize {
            get {
                return ResourceManager.GetString("LD_WDG_PAGER_P_PageSize", resourceCulture);
            }
        }

        internal static string LD_WDG_PCE_PageIndexChanging {
            get {
                return ResourceManager.GetString("LD_WDG_PCE_PageIndexChanging", resourceCulture);
            }
        }

        internal static string LD_WDG_S_P_AscendingImageUrl {
            get {
                return ResourceManager.GetString("LD_WDG_S_P_AscendingImageUrl", resourceCulture);
            }
        }
        
        internal static string LD_WDG_S_P_DescendingImageUrl {
            get {
                return ResourceManager.GetString("LD_WDG_S_P_DescendingImageUrl", resourceCulture);
            }
        }
        
        internal static string LD_WDG_S_P_SortingMode {
            get {
                return ResourceManager.GetString("LD_WDG_S_P_SortingMode", resourceCulture);
            }
        }

        internal static string LD_WDG_SORTING_E_ColumnSorted {
            get {
                return ResourceManager.GetString("LD_WDG_SORTING_E_ColumnSorted", resourceCulture);
            }
        }

        internal static string LD_WDG_SORTING_P_EnableAjax {
            get {
                return ResourceManager.GetString("LD_WDG_SORTING_P_EnableAjax", resourceCulture);
            }
        }

        /// <summary>
        /// Each property of this kind reads its key with resourceCulture, so it follows Culture
        /// rather than any culture passed to SR.
        /// </summary>
        internal static string WebDataGrid_SchemaRefreshed {
            get {
                return ResourceManager.GetString("WebDataGrid_SchemaRefreshed", resourceCulture);
            }
        }
    }
}

namespace Infragistics.Web.UI.Design {
    using System;
    using System.Diagnostics;
    using System.Reflection;
    using System.Resources;
    using System.Globalization;
    using System.Threading;
    using System.ComponentModel.Design;
    using Infragistics.Web.UI.Design.Resources;

    /// <summary>
    /// Large constant strings that need to be localized.
    /// </summary>
    internal sealed class SR {
        /// <summary>
        /// This is created lazily by GetLoader and shared by all callers for the life of the
        /// AppDomain.
        /// </summary>
        static SR loader = null;        
        /// <summary>
        /// The array is filled once in the constructor and only read afterwards, so lookups need no
        /// lock.
        /// </summary>
        ResourceManager[] resources;

        private SR() {
            // This is the set of resource tables searched by name, in priority order. Each entry
            // must match the base name embedded in this assembly. A name with no embedded table
            // makes ResourceManager throw MissingManifestResourceException when a lookup reaches
            // it.
            string[] sources = "Infragistics.Web.UI.Design.Resources.DialogWindowStrings;Infragistics.Web.UI.Design.Resources.WebDataGridStrings;Infragistics.Web.UI.Design.Resources.ImageViewerStrings;Infragistics.Web.UI.Design.Resources.SplitterStrings;Infragistics.Web.UI.Design.Resources.DataTreeStrings;Infragistics.Web.UI.Design.Resources.DesignerStrings;Infragistics.Web.UI.Design.Resources.FxStrings".Split(';');
            // Split keeps empty pieces, so a doubled or trailing ';' yields "" entries. The first
            // pass counts only non-empty names so the array can be sized exactly, leaving no null
            // slots for the lookup loop to trip over.
            int count = 0;
            foreach (string source in sources) {
                // skip over blank entries
                if (source != null && source.Length > 0) {
                    count++;
                }
            }            
            resources = new ResourceManager[count];
            Assembly assembly = GetType().Assembly;
            int i = 0;
            // The second pass must apply the same filter as the counting pass. Otherwise i would
            // run past the end of the array or leave trailing nulls.
            foreach (string source in sources) {
                // skip over blank entries
                if (source != null && source.Length > 0) {
                    // Every table is loaded from the assembly that defines SR, so the resources
                    // must be embedded in this same assembly.
                    resources[i++] = new ResourceManager(source, assembly);
                }
            }
        }

        /// <summary>
        /// This is double-checked locking on typeof(SR). The outer test avoids taking the lock once
        /// the loader exists. The inner test stops two threads that both passed the outer test from
        /// building two loaders.
        /// </summary>
        private static SR GetLoader() {
            if (loader == null) {
                Type t = typeof(SR);
                Monitor.Enter(t);                
                try {
                    // A second thread waiting on the monitor sees the loader the first thread
                    // created and reuses it.
                    if (loader == null) {
                        loader = new SR();
                    }
                }
                finally {
                    // Exit sits in finally so an exception from the SR constructor cannot leave
                    // the type lock held. If that happens, loader stays null and the next call
                    // tries again.
                    Monitor.Exit(t);                    
                }
            }            
            return loader;
        }

        /// <summary>
        /// No culture is given, so the current UI culture applies.
        /// </summary>
        public static string GetString(string name) {
            return GetString(null, name);
        }

        /// <summary>
        /// This call binds to the (culture, name, args) overload with a null culture. A single
        /// string argument passed here could bind to the two-string overload instead, where it
        /// would be taken as the name.
        /// </summary>
        public static string GetString(string name, params object[] args) {

            return GetString(null, name, args);
        }

        public static string GetString(CultureInfo culture, string name) {
            // The cast makes this call bind to the params overload with args equal to null rather
            // than a one-element array holding null. The args != null test then skips formatting
            // entirely.
            return GetString(culture, name, (object[])null);
        }

        /// <summary>
        /// A null culture lets each ResourceManager use the thread's CurrentUICulture, falling back
        /// to the neutral resources. The result is never null: a missing key yields "".
        /// </summary>
        public static string GetString(CultureInfo culture, string name, params object[] args) {
            SR sys = GetLoader();
            // GetLoader either returns an instance or throws, so this branch only guards against
            // an unexpected null.
            if (sys == null) {
                return string.Empty;
            }
            
            // This is the instance lookup across all tables. It returns null only when every table
            // misses.
            string res = sys.GetString(name, culture);
            if (res == null) {
                res = string.Empty;
            }

            // Formatting runs only when arguments were passed and the text is longer than two
            // characters. The shortest placeholder, "{0}", is three characters, so a shorter text
            // cannot contain one. For example, "OK" with args { 5 } comes back unchanged, while
            // "Row {0}" with args { 5 } becomes "Row 5".
            if (args != null && args.Length > 0 && res.Length > 2 ) {
                try {
                    // A null provider formats with the current culture. The culture parameter
                    // chooses only which resource text is looked up, not how the arguments are
                    // formatted.
                    res = string.Format(null, res, args);
                }
                // We should always handle exceptions so that the resource retrieval etc will never fail.
                catch { }
            }
            return res;
        }

        private string GetString(string name, CultureInfo culture) {
            // Tables are searched in the order the constructor built them, and the first non-null
            // hit wins. A key that exists in several tables therefore resolves to the one listed
            // earliest in the constructor's source string. Reordering that string can change what
            // text is shown.
            foreach (ResourceManager res in resources) {
                string value = res.GetString(name, culture);
                if (value != null) {
                    return value;
                }
            }
            // Null means the key is in none of the tables. The public overload turns this into an
            // empty string, so callers never receive null.
            return null;
        }
    }

    /// <summary>
    /// AllowMultiple = false means one category per member. Inherited = true lets overriding
    /// members keep the category.
    /// </summary>
    [global::System.AttributeUsage(global::System.AttributeTargets.All, AllowMultiple = false, Inherited = true)]
    public sealed class LocalizedCategoryAttribute : System.ComponentModel.CategoryAttribute {

        /// <summary>
        /// The category string is the resource key, not display text. The base class stores it and
        /// asks GetLocalizedString for the text the first time Category is read.
        /// </summary>
        public LocalizedCategoryAttribute(string category) : base(category) {
        }

        /// <summary>
        /// SR returns "" rather than null for a key found in no table. So a missing key shows an
        /// empty category instead of the key itself.
        /// </summary>
        protected override string GetLocalizedString(string value) {
            return SR.GetString(value);
        }
    }

    /// <summary>
    /// This is the description counterpart of LocalizedCategoryAttribute and is resolved through
    /// the same SR tables.
    /// </summary>
    [global::System.AttributeUsage(global::System.AttributeTargets.All, AllowMultiple = false, Inherited = true)]
    public sealed class LocalizedDescriptionAttribute : System.ComponentModel.DescriptionAttribute {
        /// <summary>
        /// Set once the key has been swapped for its localized text. This keeps the lookup from
        /// repeating, and keeps the already-localized text from being looked up again as a key.
        /// </summary>
        private bool loaded = false;

        public LocalizedDescriptionAttribute(string description) : base(description) {
        }

        /// <summary>
        /// The constructor argument is a resource key. The first read replaces DescriptionValue
        /// with the looked-up text, and later reads return that cached text. A key found in no
        /// table leaves the description empty.
        /// </summary>
        public override string Description {
            get {
                if (!loaded) {
                    // The flag is set before the lookup, so a lookup that throws is not retried on
                    // later reads. Two threads reading at once may both look up the key, and both
                    // store the same text.
                    loaded = true;
                    // base.Description still holds the key at this point, because DescriptionValue
                    // has not been replaced yet.
                    DescriptionValue = SR.GetString(base.Description);
                }
                return base.Description;
            }
        }
    }
    
    /// <summary>
    /// These are the editor operations a designer can be asked to run through
    /// IDesignerBase.InvokeDesignerEditor.
    /// </summary>
    public enum ComponentEditorCommand {
        EditItemCollection,
        EditHierarchicalItemCollection,
        EditDataBindings,
        EditHierarchicalDataBindings,
        EditDataSourcesFormingHierarchy,
        AddDataRelation,
        AddDataView
    }

    /// <summary>
    /// InvokeDesignerEditor reports through its bool whether the editor ran. ApplyChanges commits
    /// the edits back to the component.
    /// </summary>
    public interface IDesignerBase {
        /// <summary>
        /// info supplies the items the chosen editor works on. Which of the IProvide… interfaces it
        /// must also implement depends on the command.
        /// </summary>
        bool InvokeDesignerEditor(ComponentEditorCommand command, IProvideCollectionInfo info);
        void ApplyChanges();
    }

    /// <summary>
    /// This lets a generic collection editor read and change a control's items without knowing
    /// their concrete type. Items are passed as object and interpreted only by the implementer.
    /// </summary>
    public interface IProvideCollectionInfo {
        System.Collections.IList GetRootItems();
        string GetItemText(object item);
        void SetItemText(object item, string text);
        /// <summary>
        /// items is the list the new item joins, either the root list or a child list. The created
        /// item is returned so the editor can select it.
        /// </summary>
        object AddItem(System.Collections.IList items);
        void RemoveItem(object item);
        int GetCollectionCount();
        System.Collections.ArrayList GetCollections();
    }

    /// <summary>
    /// This exposes a control's data bindings to the binding editor.
    /// </summary>
    public interface IProvideDataBindingInfo {
        Infragistics.Web.UI.Framework.Data.DataBindingCollection GetDataBindings();
        /// <summary>
        /// items is the list the new binding joins. The created binding is returned to the editor.
        /// </summary>
        Infragistics.Web.UI.Framework.Data.DataBinding AddDataBinding(System.Collections.IList items);
        void RemoveDataBinding(Infragistics.Web.UI.Framework.Data.DataBinding item);
    }

    /// <summary>
    /// Data views and relations are identified by string keys. Relation columns are passed as
    /// parallel arrays, where parentColumns[k] pairs with childColumns[k].
    /// </summary>
    public interface IProvideDataRelationInfo {
        System.Collections.IList GetDataRelations();
        string GetDataRelationParentDataViewKey(object dataRelation);
        string GetDataRelationChildDataViewKey(object dataRelation);
        /// <summary>
        /// The two column arrays are expected to be the same length, one entry per key column.
        /// </summary>
        void AddDataRelation(string parentDataViewId, string[] parentColumns, string childDataViewId, string[] childColumns);
        void RemoveDataRelation(object dataRelation);
        System.Collections.IList GetDataViews();
        string GetDataViewKey(object dataView);
        string GetDataViewDataSourceID(object dataView);
        string GetDataViewDataMember(object dataView);
        bool DataViewExists(string dataSource, string dataView);
        object GetParentDataView();
        void AddDataView(string dataSourceID, string dataViewName);
        void SetParentDataViewID(string key);
    }

    /// <summary>
    /// This extends the flat collection contract with child lists, for editors of tree-shaped
    /// items.
    /// </summary>
    public interface IProvideHierarchicalCollectionInfo : IProvideCollectionInfo {
        System.Collections.IList GetChildItems(object item);
        /// <summary>
        /// The new item is created as a child of item and returned so the editor can select it.
        /// </summary>
        object AddChildItem(object item);
    }
}
