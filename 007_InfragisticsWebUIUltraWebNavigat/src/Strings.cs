/*
 * Looks up localized text in the assembly's embedded "Strings" resources and supplies it to
 * design-time attributes. SR keeps one ResourceManager in a lazily created shared instance, and
 * every GetString overload ends in the culture-and-arguments form. The two attribute classes take
 * a resource key instead of literal text and replace it with the looked-up string when the
 * framework reads it.
 */
namespace Infragistics.WebUI.UltraWebNavigator
{
    using System;
    using System.ComponentModel;
    using System.Globalization;
    using System.Resources;
    using System.Reflection;

    internal sealed class SR
    {
        /// <summary>
        /// Stays null until the first GetString call, so the ResourceManager is not built before
        /// any text is needed.
        /// </summary>
        private static SR loader = null;
        private ResourceManager resources;

        private SR()
        {
            resources = new ResourceManager("Infragistics.WebUI.UltraWebNavigator.Strings", GetType().Assembly);
        }

        private static SR GetLoader()
        {
            if (loader == null)
            {
                // Double-checked creation: the outer test skips the lock once the instance exists,
                // and the inner test keeps two threads that both saw null from each building one.
                lock (typeof(SR))
                {
                    if (loader == null)
                    {
                        loader = new SR();
                    }
                }
            }

            return loader;
        }

        public static string GetString(string name)
        {
            // A null culture makes ResourceManager use the current UI culture.
            return GetString((CultureInfo)null, name);
        }

        public static string GetString(string name, params object[] args)
        {
            return GetString((CultureInfo)null, name, args);
        }

        public static string GetString(CultureInfo culture, string name)
        {
            return GetString(culture, name, (object[])null);
        }

        public static string GetString(CultureInfo culture, string name, params object[] args)
        {
            SR sys = GetLoader();
            if (sys == null)
                return null;

            string res = sys.resources.GetString(name, culture);

            // With arguments, the looked-up text goes straight to string.Format, so the fallback
            // to the key below happens only when no arguments are passed. For example,
            // GetString("LD_X") with no entry for "LD_X" returns "LD_X".
            if (args != null && args.Length > 0)
            {
                return string.Format(res, args);
            }
            else
            {
                if (res == null)
                {
                    res = name;
                }
                return res;
            }
        }
    }

    [AttributeUsage(AttributeTargets.All, AllowMultiple = false, Inherited = true)]
    internal sealed class LocalizedCategoryAttribute : CategoryAttribute
    {
        /// <summary>
        /// constructor
        /// </summary>
        /// <param name="category">object for which to get the attribute</param>
        public LocalizedCategoryAttribute(string category)
            : base(category)
        {
        }

        /// <summary>
        /// Gets the localized category
        /// </summary>
        /// <param name="value">object value to convert</param>
        /// <returns>object localized category</returns>
        protected override string GetLocalizedString(string value)
        {
            // The category name given to the constructor is used as the resource key.
            return SR.GetString(value);
        }
    }

    [AttributeUsage(AttributeTargets.All, AllowMultiple = false, Inherited = true)]
    internal sealed class LocalizedDescriptionAttribute : DescriptionAttribute
    {
        private bool loaded = false;

        /// <summary>
        /// constructor
        /// </summary>
        /// <param name="description">object for which to get the attribute</param>
        public LocalizedDescriptionAttribute(string description)
            : base(description)
        {
        }

        /// <summary>
        /// Gets the localized description
        /// </summary>
        public override string Description
        {
            get
            {
                // Only the first read does the lookup. After that, DescriptionValue holds the
                // result: "LD_XPSpacerWidth" becomes its resource text, or stays
                // "LD_XPSpacerWidth" when no entry exists.
                if (!this.loaded)
                {
                    this.loaded = true;
                    this.DescriptionValue = SR.GetString(base.Description);
                }

                return base.Description;
            }
        }
    }
}
