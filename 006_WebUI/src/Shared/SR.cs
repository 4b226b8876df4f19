namespace Infragistics.WebUI.Shared
{
	using System;
	using System.ComponentModel;
	using System.Globalization;
	using System.Resources;

	/// <summary>
	/// Holds one lazily created ResourceManager for each string table named in
	/// AssemblyRef.BaseResourceName (the names are separated by a semicolon). A key is looked up in
	/// the tables in that order. It is shared by the localized attributes.
	/// </summary>
	internal sealed class SR
	{
		private static SR loader = null;
		private ResourceManager[] resources;

		private SR()
		{
			string[] baseNames = AssemblyRef.BaseResourceName.Split(';');
			resources = new ResourceManager[baseNames.Length];
			for (int i = 0; i < baseNames.Length; i++)
				resources[i] = new ResourceManager(baseNames[i], GetType().Assembly);
		}

		private static SR GetLoader()
		{
			if (loader == null)
			{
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
			return GetString((CultureInfo)null, name);
		}

		public static string GetString(string name, params object[] args)
		{
			return GetString((CultureInfo)null, name, args);
		}

		public static string GetString(CultureInfo culture, string name)
		{
			return GetString(culture, name, null);
		}

		public static string GetString(CultureInfo culture, string name, params object[] args)
		{
			SR sys = GetLoader();
			if (sys == null)
				return null;

			// The first table that holds the key wins.
			string res = null;
			foreach (ResourceManager manager in sys.resources)
			{
				res = manager.GetString(name, culture);
				if (res != null)
					break;
			}

			if (args != null && args.Length > 0)
			{
				return string.Format(res, args);
			}
			else
			{
				if (res == null)
				{
					// A missing resource shows its key.
					res = name;
				}
				return res;
			}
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
					this.DescriptionValue = SR.GetString(base.Description);
				}

				return base.Description;
			}
		}
	}
}
