/*
 * Exposes the grid's designer texts as static string properties, each fetching one key from an
 * embedded resource table. Every property goes through the ResourceManager getter, which builds a
 * manager on first use and keeps it in resourceMan, then passes resourceCulture, which the Culture
 * setter changes for all properties at once. No property caches its text; each read asks the
 * manager again. A key absent from the table comes back as null, and the text is returned without
 * any formatting.
 */
namespace Infragistics.Web.UI.Design.Resources {
    using System;
    /// <summary>
    /// This is the data grid's resource table. Its base name sits under the Design.Resources
    /// namespace, which is the same name SR lists for WebDataGridStrings.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal class WebDataGridStrings {
        
        /// <summary>
        /// Null until the first read of ResourceManager; after that it holds the manager every
        /// property uses.
        /// </summary>
        private static global::System.Resources.ResourceManager resourceMan;
        
        /// <summary>
        /// Left null, each lookup uses the thread's CurrentUICulture at the time of the read, so
        /// the same property can return different text on threads with different UI cultures.
        /// </summary>
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        /// <summary>
        /// All members are static; the empty constructor takes no part in any lookup.
        /// </summary>
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal WebDataGridStrings() {
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                // Without a lock, two threads reading this at once may each build a manager; both
                // point at the same table and assembly, and whichever assignment runs last is
                // kept.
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
                // Because the field is static, setting it changes the culture for every property
                // of this class on all threads; it does not change the culture SR or other tables
                // use.
                resourceCulture = value;
            }
        }
        
        /// <summary>
        /// The key string matches the property name character for character; renaming the property
        /// leaves the lookup unchanged, but editing the string makes the property return null
        /// unless the table has the new key.
        /// </summary>
        internal static string LD_CV_CellSelectionChanged {
            get {
                return ResourceManager.GetString("LD_CV_CellSelectionChanged", resourceCulture);
            }
        }
        
        /// <summary>
        /// The Changing and Changed entries are separate keys, so each needs its own entry in the
        /// table; reading one never falls back to the other.
        /// </summary>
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
        
        /// <summary>
        /// Like every property here, this returns the stored text as is; any {0} placeholder it
        /// contains stays literal, because formatting only happens when the same key is read
        /// through SR.GetString with arguments.
        /// </summary>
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
        
        /// <summary>
        /// The LD_E_ keys are distinct from the LD_CV_ keys with the same ending, so a text changed
        /// under one key leaves the other unchanged.
        /// </summary>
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

        /// <summary>
        /// Each read calls ResourceManager.GetString anew; the manager keeps the resource sets it
        /// has loaded, so repeated reads do not reload the table.
        /// </summary>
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
        
        /// <summary>
        /// The text comes from the culture-specific table if one exists for resourceCulture,
        /// otherwise from a parent culture and finally from the neutral table embedded in this
        /// assembly.
        /// </summary>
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

        /// <summary>
        /// Unlike SR.GetString, which turns a missing key into an empty string, this property hands
        /// null to its caller, so code that concatenates or measures the text has to allow for
        /// null.
        /// </summary>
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

        /// <summary>
        /// The LD_WDG_P_ keys and the LD_WDG_PAGER_P_ keys are separate entries; for example
        /// LD_WDG_P_Pager and LD_WDG_PAGER_P_PagerMode are looked up independently.
        /// </summary>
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

        /// <summary>
        /// The call is split over two lines but passes the same key and culture as the single-line
        /// properties.
        /// </summary>
        internal static string LD_WDG_PAGER_P_CurrentPageLinkCssClass {
            get {
                return ResourceManager.GetString(
                    "LD_WDG_PAGER_P_CurrentPageLinkCssClass", resourceCulture);
            }
        }

        /// <summary>
        /// LD_WDG_PAGER_P_EnableAjax and LD_WDG_SORTING_P_EnableAjax are separate keys, so each
        /// must be present in the table for its property to return text.
        /// </summary>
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

        /// <summary>
        /// LD_WDG_PCE_PageIndexChanging is a different key from LD_WDG_E_PageIndexChanged and
        /// LD_WDG_PAGER_E_PageIndexChanged; each of the three is read from its own entry.
        /// </summary>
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

        /// <summary>
        /// LD_WDG_SORTING_E_ColumnSorted and LD_WDG_E_ColumnSorted are likewise separate keys.
        /// </summary>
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
                // If no table can be found even for the neutral culture, this call throws
                // MissingManifestResourceException instead of returning null.
                return ResourceManager.GetString("WebDataGrid_SchemaRefreshed", resourceCulture);
            }
        }
    }
}
