using System.ComponentModel;
using Infragistics.WebUI.WebDataInput;
using Infragistics.WebUI.Shared;

namespace Infragistics.WebUI.WebDataInput
{
	/// <summary>
	/// Proxy class to enable access to relevant members from the design time
	/// without compromising the security of the whole Web Edit framework.
	/// </summary>
	[ 
	Browsable(false),
		EditorBrowsable(EditorBrowsableState.Never)
	]
	public static class DesignerProxy
	{
		#region SR

		/// <summary>
		/// Provides a means to use the resx file from a design time code.
		/// It exposes only one function from the SR class that is used out of the runtime.
		/// </summary>
		[ 
		Browsable(false),
			EditorBrowsable(EditorBrowsableState.Never)
		]
		public static class SR
		{
			/// <summary>
			/// Returns the resource object specified by its name.
			/// </summary>
			/// <param name="name"></param>
			/// <returns></returns>
			[ 
			Browsable(false),
				EditorBrowsable(EditorBrowsableState.Never)
			]
			public static string GetString( string name )
			{
				// Forwards to the library's internal SR class, so design-time code can read
				// localized strings while that class stays internal.
				return global::Infragistics.WebUI.WebDataInput.SR.GetString( name );
			}
		}

		#endregion
	}

}
