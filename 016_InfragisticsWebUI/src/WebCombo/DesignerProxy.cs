using System.ComponentModel;
using Infragistics.WebUI.UltraWebGrid;

namespace Infragistics.WebUI.WebCombo
{
	/// <summary>
	/// This class is used by the designers to get access to inner implementation 
	/// of various objects. It does not contain actual properties and methods 
	/// used by design time code.
	/// </summary>
	[ Browsable( false ), EditorBrowsable( EditorBrowsableState.Never ) ]
	public static class DesignerProxy
	{
		/// <summary>
		/// This class is used by the designers to access the grid used by 
		/// the combo at runtime.
		/// It does not contain actual properties and methods 
		/// used by design time code.
		/// </summary>
		[ EditorBrowsable( EditorBrowsableState.Never ), Browsable( false ) ]
		public static class WebCombo
		{
            /// <summary>
            /// This class is used by the designers to access the grid used by 
            /// the combo at runtime.
            /// It does not contain actual properties and methods 
            /// used by design time code.
            /// </summary>
            [ EditorBrowsable( EditorBrowsableState.Never ), Browsable( false ) ]
            public static Infragistics.WebUI.UltraWebGrid.UltraWebGrid GetGrid( Infragistics.WebUI.WebCombo.WebCombo webCombo )
			{
				// This returns the grid held in the combo's render properties, which designers use
				// to reach the embedded grid.
				return webCombo.rp.grid; 
			}
		}
	}
}
