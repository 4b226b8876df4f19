/*
 * Supplies localized text for design-time attributes: the category and description attributes keep
 * a resource key and swap in the string that SR.GetString finds for it. SR builds its
 * ResourceManager on the first lookup and reuses it for every later one.
 */
namespace Infragistics.WebUI.Design
{
    using System;
    using System.ComponentModel;
    using System.Resources;

    /// <summary>
    /// Holds one lazily created ResourceManager for the string resource named in
    /// AssemblyRef.BaseResourceName. It is shared by the localized attributes.
    /// </summary>
    internal sealed class SR
    {
        private static SR loader = null;
        private ResourceManager resources;

        private SR()
        {
            resources = new ResourceManager(AssemblyRef.BaseResourceName, GetType().Assembly);
        }

        private static SR GetLoader()
        {
            if (loader == null)
            {
                // The second null test inside the lock catches a thread that waited while another
                // created the loader, so only one SR is built.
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
            SR sys = GetLoader();
            if (sys == null)
                return null;

            // A missing resource shows its key.
            string res = sys.resources.GetString(name, null);
            // The null culture makes the ResourceManager use the current UI culture.
            return res == null ? name : res;
        }
    }

    [AttributeUsage(AttributeTargets.All, AllowMultiple = false, Inherited = true)]
    internal sealed class LocalizedCategoryAttribute : CategoryAttribute
    {
        public LocalizedCategoryAttribute(string category)
            : base(category)
        {
        }

        protected override string GetLocalizedString(string value)
        {
            // The category text given to the constructor is the resource key.
            return SR.GetString(value);
        }
    }

    [AttributeUsage(AttributeTargets.All, AllowMultiple = false, Inherited = true)]
    internal sealed class LocalizedDescriptionAttribute : DescriptionAttribute
    {
        private bool loaded = false;

        public LocalizedDescriptionAttribute(string description)
            : base(description)
        {
        }

        public override string Description
        {
            get
            {
                // The flag keeps the lookup to one pass, because after DescriptionValue is
                // replaced, base.Description returns the translated text, and a second lookup
                // would use that text as a key.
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
