using System;
using System.ComponentModel;

namespace Infragistics.WebUI.WebDataInput
{
	/// <summary>
	/// Allows categories in the property grid be overridden to use resources on demand
	/// </summary>
	[AttributeUsage(AttributeTargets.All, AllowMultiple=false, Inherited=true)]
	internal sealed class LocalizedCategoryAttribute : CategoryAttribute
	{
		/// <summary>
		/// Initializes a new instance of the <see cref="LocalizedCategoryAttribute"/> class.
		/// </summary>
		/// <param name="category">The category string.</param>
		public LocalizedCategoryAttribute(string category) : base(category)
		{
		}

		/// <summary>
		/// Gets the localized string.
		/// </summary>
		/// <param name="value">The value.</param>
		protected override string GetLocalizedString(string value)
		{
			// The category text passed to the constructor is used as a resource key, so it must
			// name an entry in the strings resource.
			return SR.GetString( value );
		}
	}

}
