// Stand-in for the maker's Windows Forms text editor (Win.UltraWinEditors.UltraTextEditor), built
// on System.Windows.Forms.TextBox.
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinEditors
{
	public class UltraTextEditor : TextBox, ISupportInitialize
	{
		/// <summary>
		/// A TextBox is always editable, so this is only kept.
		/// </summary>
		public bool AlwaysInEditMode { get; set; }

		public void BeginInit()
		{
		}

		public void EndInit()
		{
		}
	}
}
