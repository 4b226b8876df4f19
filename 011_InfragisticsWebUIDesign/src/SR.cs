/*
 * Looks up localized strings by name across several resource tables of this assembly, optionally
 * formatting them with arguments, and backs two attributes that localize property categories and
 * descriptions. One loader, built lazily under a lock, holds one ResourceManager per table.
 * Lookups try the tables in order, and the first non-null value wins. A name found in no table
 * yields an empty string, not null.
 */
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
        /// Created on first use by GetLoader and shared by all later calls.
        /// </summary>
        static SR loader = null;        
        /// <summary>
        /// Searched in the order the names appear in the constructor's list, so an earlier table
        /// shadows a later one holding the same name.
        /// </summary>
        ResourceManager[] resources;

        private SR() {
            string[] sources = "Infragistics.Web.UI.Design.Resources.DialogWindowStrings;Infragistics.Web.UI.Design.Resources.WebDataGridStrings;Infragistics.Web.UI.Design.Resources.ImageViewerStrings;Infragistics.Web.UI.Design.Resources.SplitterStrings;Infragistics.Web.UI.Design.Resources.DataTreeStrings;Infragistics.Web.UI.Design.Resources.DesignerStrings;Infragistics.Web.UI.Design.Resources.FxStrings".Split(';');
            int count = 0;
            foreach (string source in sources) {
                // skip over blank entries
                if (source != null && source.Length > 0) {
                    count++;
                }
            }            
            // The first pass counts the non-blank names so that the array has no null slots.
            resources = new ResourceManager[count];
            Assembly assembly = GetType().Assembly;
            int i = 0;
            foreach (string source in sources) {
                // skip over blank entries
                if (source != null && source.Length > 0) {
                    resources[i++] = new ResourceManager(source, assembly);
                }
            }
        }

        private static SR GetLoader() {
            if (loader == null) {
                Type t = typeof(SR);
                Monitor.Enter(t);                
                try {
                    // Checked again inside the lock, so two threads that both pass the outer test
                    // still build only one loader.
                    if (loader == null) {
                        loader = new SR();
                    }
                }
                finally {
                    Monitor.Exit(t);                    
                }
            }            
            return loader;
        }

        public static string GetString(string name) {
            // A call with a single string binds here rather than to the params overload, because
            // C# prefers the non-expanded form.
            return GetString(null, name);
        }

        public static string GetString(string name, params object[] args) {

            return GetString(null, name, args);
        }

        public static string GetString(CultureInfo culture, string name) {
            // The cast picks the four-argument overload with args null, so the text comes back
            // unformatted.
            return GetString(culture, name, (object[])null);
        }

        public static string GetString(CultureInfo culture, string name, params object[] args) {
            SR sys = GetLoader();
            if (sys == null) {
                return string.Empty;
            }
            
            string res = sys.GetString(name, culture);
            if (res == null) {
                res = string.Empty;
            }

            // Formatting runs only when there are arguments and the text is longer than two
            // characters, the shortest that can hold a placeholder such as {0}. On a format error,
            // the unformatted text is returned.
            if (args != null && args.Length > 0 && res.Length > 2 ) {
                try {
                    res = string.Format(null, res, args);
                }
                // We should always handle exceptions so that the resource retrieval etc will never fail.
                catch { }
            }
            return res;
        }

        /// <summary>
        /// Returns null when no table has the name. With a null culture, ResourceManager uses the
        /// current UI culture.
        /// </summary>
        private string GetString(string name, CultureInfo culture) {
            foreach (ResourceManager res in resources) {
                string value = res.GetString(name, culture);
                if (value != null) {
                    return value;
                }
            }
            return null;
        }
    }

    [global::System.AttributeUsage(global::System.AttributeTargets.All, AllowMultiple = false, Inherited = true)]
    public sealed class LocalizedCategoryAttribute : System.ComponentModel.CategoryAttribute {

        public LocalizedCategoryAttribute(string category) : base(category) {
        }

        /// <summary>
        /// The text given to the constructor serves as the resource key.
        /// </summary>
        protected override string GetLocalizedString(string value) {
            return SR.GetString(value);
        }
    }

    [global::System.AttributeUsage(global::System.AttributeTargets.All, AllowMultiple = false, Inherited = true)]
    public sealed class LocalizedDescriptionAttribute : System.ComponentModel.DescriptionAttribute {
        /// <summary>
        /// Set before the lookup, so DescriptionValue is replaced only on the first read.
        /// </summary>
        private bool loaded = false;

        public LocalizedDescriptionAttribute(string description) : base(description) {
        }

        public override string Description {
            get {
                if (!loaded) {
                    loaded = true;
                    // At this point base.Description still returns the constructor's text, which
                    // is used as the key.
                    DescriptionValue = SR.GetString(base.Description);
                }
                return base.Description;
            }
        }
    }
}
