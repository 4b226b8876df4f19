using System;
using System.ComponentModel;

namespace Infragistics.WebUI.WebDataInput
{
	/// <summary>
	/// An attribute which allows descriptions to be overriden to use resources on demand
	/// </summary>
	[AttributeUsage(AttributeTargets.All, AllowMultiple=false, Inherited=true)]
	internal sealed class LocalizedDescriptionAttribute : DescriptionAttribute 
	{
		private bool loaded;

		/// <summary>
		/// Initializes a new instance of the <see cref="LocalizedDescriptionAttribute"/> class.
		/// </summary>
		/// <param name="description">The description string.</param>
		public LocalizedDescriptionAttribute(string description) : base(description) 
		{
		}

		/// <summary>
		/// Gets the description stored in this attribute using a resource manager.
		/// </summary>
		public override string Description 
		{
			get 
			{
				// The lookup runs once per attribute instance and the result replaces the stored
				// key, so later reads do not consult resources again.
				if (!loaded) 
				{
					loaded = true;
					// If the key is not found, the description becomes null rather than the key.
					DescriptionValue = SR.GetString(base.Description);
				}

				return base.Description;
			}
		}
	}
}
