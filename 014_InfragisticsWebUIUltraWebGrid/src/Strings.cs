/*
 * Looks up localized strings in this assembly's Strings resources through one loader created on
 * first use, and lets a description attribute show the text its resource key stands for instead of
 * the key.
 */
namespace Infragistics.WebUI.UltraWebGrid
{
	using System;
	using System.ComponentModel;
	using System.Globalization;
	using System.Resources;

	internal sealed class SR
	{
		private static SR loader = null;
		private ResourceManager resources;

		private SR()
		{
			resources = new ResourceManager("Infragistics.WebUI.UltraWebGrid.Strings", GetType().Assembly);
		}

		private static SR GetLoader()
		{
			if (loader == null)
			{
				lock (typeof(SR))
				{
					// A second check inside the lock stops a thread that waited on the lock from
					// replacing the loader another thread just made.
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
			// A null culture makes the resource manager use the current UI culture.
			return GetString((CultureInfo)null, name);
		}

		public static string GetString(CultureInfo culture, string name)
		{
			SR sys = GetLoader();
			if (sys == null)
				return null;

			// A missing resource shows its key.
			string res = sys.resources.GetString(name, culture);
			return res == null ? name : res;
		}
	}

	[AttributeUsage(AttributeTargets.All, AllowMultiple = false, Inherited = true)]
	internal sealed class LocalizedDescriptionAttribute : DescriptionAttribute
	{
		private bool loaded = false;

		/// <summary>
		/// constructor
		/// </summary>
		/// <param name="description">the resource key of the description</param>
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
				if (!this.loaded)
				{
					this.loaded = true;
					// The key is swapped for its text only once, so later reads return the stored
					// text; a key with no resource keeps reading as the key itself.
					this.DescriptionValue = SR.GetString(base.Description);
				}

				return base.Description;
			}
		}
	}
}
