/*
 * Gives typed access to one localized text, read by key from an embedded resource table through a
 * manager built on first use and kept in a static field. SR's search list does not include this
 * base name, so the EditNodes text is reached only through this class. A null Culture means the
 * thread's CurrentUICulture is used.
 */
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
                // There is no lock, so two threads may each build a manager; both use the same
                // base name and assembly, and the later assignment is kept.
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
                // A key absent from the table comes back as null here, whereas SR.GetString would
                // turn it into an empty string.
                return ResourceManager.GetString("EditNodes", resourceCulture);
            }
        }
    }
}
