/*
 * Gives two strings from the designers' resource table through one ResourceManager, built on first
 * use. No culture is passed, so each lookup uses the calling thread's current UI culture and its
 * fallback chain.
 */
namespace Infragistics.Web.UI.Design.Resources {
    using System;
    /// <summary>
    /// Strongly typed accessor for the designers' own resource table, which SR also searches.
    /// </summary>
    internal class DesignerStrings {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        internal DesignerStrings() {
        }
        
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                // The manager is built on the first read only, and every property after that
                // reuses it.
                if (object.ReferenceEquals(resourceMan, null)) {
                    resourceMan = new global::System.Resources.ResourceManager("Infragistics.Web.UI.Design.Resources.DesignerStrings", typeof(DesignerStrings).Assembly);
                }
                return resourceMan;
            }
        }
        
        internal static string SmartTag_About {
            get {
                // This is null when no culture in the fallback chain holds the key.
                return ResourceManager.GetString("SmartTag_About");
            }
        }
        
        internal static string SmartTag_EditPanes {
            get {
                return ResourceManager.GetString("SmartTag_EditPanes");
            }
        }
    }
}
