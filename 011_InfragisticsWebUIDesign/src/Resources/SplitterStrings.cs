/*
 * Gives one resource table's strings as static read-only properties, which all go through one
 * lazily built ResourceManager and one settable culture. Each property passes its fixed key and
 * the shared culture to GetString. Setting Culture once therefore redirects every later read on
 * every thread, while leaving it null keeps each thread on its own UI culture. The class stores no
 * strings itself, and every read asks the manager again.
 */
namespace Infragistics.Web.UI.Design.Resources {
    using System;
    /// <summary>
    /// This is a strongly typed accessor for one resource table. Each property returns the text for
    /// its key, or null when the key is in none of the satellite or neutral resources.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal class SplitterStrings {
        
        /// <summary>
        /// Every property and the ResourceManager getter share this field. It is null until that
        /// getter first runs, and this class never resets it.
        /// </summary>
        private static global::System.Resources.ResourceManager resourceMan;
        
        /// <summary>
        /// Only the Culture setter writes this field. Because it is static, one assignment affects
        /// every thread that reads these properties afterwards.
        /// </summary>
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        /// <summary>
        /// Every member is static, so an instance holds nothing. The attribute silences a
        /// code-analysis rule about private code that has no callers.
        /// </summary>
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal SplitterStrings() {
        }
        
        /// <summary>
        /// Advanced browsability lets editors leave this member out of default completion lists,
        /// but it stays fully callable from code in this assembly.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                // The manager is built on first use. Two threads racing here can each create one;
                // the last assignment wins, and both instances read the same resources.
                if (object.ReferenceEquals(resourceMan, null)) {
                    // The base name must match the embedded resource's manifest name exactly, or
                    // every lookup throws MissingManifestResourceException.
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Infragistics.Web.UI.Design.Resources.SplitterStrings", typeof(SplitterStrings).Assembly);
                    // Once stored, this manager serves every later read. ResourceManager keeps the
                    // resource sets it loads, so later lookups do not reopen the embedded
                    // resource.
                    resourceMan = temp;
                }
                // Callers may use the returned manager directly for keys that have no property
                // here, and the same lookup rules apply.
                return resourceMan;
            }
        }
        
        /// <summary>
        /// This is also marked Advanced. Setting it is the one way to read these strings in a
        /// culture other than the current thread's.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                // Null, the default, means lookups use the thread's CurrentUICulture. Setting this
                // field changes the culture for every property of the class.
                return resourceCulture;
            }
            // No check is made here: any CultureInfo is accepted, including the invariant culture,
            // which resolves straight to the neutral resources.
            set {
                resourceCulture = value;
            }
        }
        
        /// <summary>
        /// Every property below has the same shape: the key string equals the property name, and
        /// the value is looked up again on each read, so a change of Culture shows up at once.
        /// </summary>
        internal static string EditPanes {
            get {
                // This returns null when the key is absent from every culture in the fallback
                // chain.
                return ResourceManager.GetString("EditPanes", resourceCulture);
            }
        }
        
        /// <summary>
        /// For example, a read while Culture is fr-CA tries fr-CA, then fr, then the neutral
        /// resources, and returns the first match.
        /// </summary>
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
        
        /// <summary>
        /// The lookup key is the string literal, not the property name. Renaming this property
        /// alone still reads the old key, while changing only the literal needs a matching entry in
        /// the resource table.
        /// </summary>
        internal static string LD_SplitterBar_P_CollapseButtonCssClass {
            get {
                return ResourceManager.GetString("LD_SplitterBar_P_CollapseButtonCssClass", resourceCulture);
            }
        }
        
        /// <summary>
        /// Values are returned without trimming or checks, and an empty entry in the table comes
        /// back as an empty string, not null.
        /// </summary>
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
        
        /// <summary>
        /// Keys are plain strings, so a typo in a literal still compiles and only shows up at run
        /// time as a null result.
        /// </summary>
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
        
        /// <summary>
        /// GetString throws InvalidOperationException when the entry under the key is not a string,
        /// so every key here must be stored as a text resource.
        /// </summary>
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
        
        /// <summary>
        /// When the chosen culture has no satellite, the lookup falls back without failing, so a
        /// partial translation can mix languages across these properties.
        /// </summary>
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
        
        /// <summary>
        /// The neutral table and every satellite must all use this exact key, or that culture falls
        /// back without notice to the next one in its chain.
        /// </summary>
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
        
        /// <summary>
        /// The manager behind this read is the one built by the first caller, whichever thread that
        /// was, and all later callers share it.
        /// </summary>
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
        
        /// <summary>
        /// Keys are matched using the manager's IgnoreCase setting, which this class leaves false,
        /// so the case of the key must match exactly.
        /// </summary>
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
        
        /// <summary>
        /// The same key may hold different text per culture, and only the satellite for the
        /// resolved culture, or its parents, is consulted.
        /// </summary>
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
        
        /// <summary>
        /// The property adds no formatting, so any placeholders in the stored text come back as
        /// written for the caller to fill.
        /// </summary>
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
        
        /// <summary>
        /// Concatenating a null result yields the other operand unchanged, while calling a member
        /// on it throws NullReferenceException.
        /// </summary>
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
        
        /// <summary>
        /// Reading two of these properties in turn can mix cultures if Culture changes between the
        /// two reads, since nothing here groups them.
        /// </summary>
        internal static string LD_SplitterDesigner_Vertical {
            get {
                return ResourceManager.GetString("LD_SplitterDesigner_Vertical", resourceCulture);
            }
        }
        
        /// <summary>
        /// Each call reads resourceCulture once, so a concurrent change of Culture applies to a
        /// given read either wholly or not at all.
        /// </summary>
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
        
        /// <summary>
        /// Whitespace in the stored text, including leading or trailing spaces, is returned
        /// unchanged.
        /// </summary>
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
        
        /// <summary>
        /// As with the properties above, the first read of any property builds the manager, and no
        /// resources are touched until then.
        /// </summary>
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
        
        /// <summary>
        /// These keys sit in the same table as all the others, with no separate manager or culture
        /// for any group of keys.
        /// </summary>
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
        
        /// <summary>
        /// The returned string is not localized again later: code that keeps it keeps the text of
        /// the culture in force at the time of the read.
        /// </summary>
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
        
        /// <summary>
        /// A key that exists only in a satellite and not in the neutral table is still found for
        /// that culture, but returns null for every other culture.
        /// </summary>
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
                // This is the last key. Code can read a string added to the table only through a
                // new property of this shape or a direct ResourceManager.GetString call.
                return ResourceManager.GetString("LD_WebSplitter_P_SplitterBar", resourceCulture);
            }
        }
    }
}
