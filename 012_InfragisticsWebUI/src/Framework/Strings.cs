/*
 * Looks up localized text in the assembly's "Infragistics.Web.UI.Strings" resources through one
 * lazily made SR loader. Every GetString overload ends in the culture-and-arguments one, which
 * formats only when arguments are given. The two attributes pass their constructor strings through
 * SR as resource keys.
 */
namespace Infragistics.Web.UI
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
			resources = new ResourceManager("Infragistics.Web.UI.Strings", GetType().Assembly);
		}

		private static SR GetLoader()
		{
			if (loader == null)
			{
				// The second check under the lock keeps a thread that waited from making a second
				// loader.
				lock (typeof(SR))
				{
					if (loader == null)
						loader = new SR();
				}
			}

			return loader;
		}

		public static string GetString(string name)
		{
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

			// A null culture lets the ResourceManager use the current UI culture.
			string res = sys.resources.GetString(name, culture);

			// A missing resource shows its key, so no text is ever blank.
			if (res == null)
				res = name;

			// Without arguments the text is returned as is, so braces in it are not read as format
			// items; with "Value {0}" and "x" the result is "Value x".
			if (args != null && args.Length > 0)
				return string.Format(res, args);

			return res;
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
			// The category given to the constructor is the resource key.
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
				// Only the first read does the lookup; after it DescriptionValue holds the text
				// that base.Description returns.
				if (!this.loaded)
				{
					// The description given to the constructor is the resource key.
					this.loaded = true;
					this.DescriptionValue = SR.GetString(base.Description);
				}

				return base.Description;
			}
		}
	}
}
