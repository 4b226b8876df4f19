/*
 * Finds the DesignerFormBase hosting this Windows Forms control and asks it to enable its Apply
 * action when one exists.
 */
using System.Windows.Forms;
using Infragistics.Web.UI.LayoutControls;

namespace Infragistics.Web.UI.Design
{
	/// <summary>
	/// Summary description for DesignerUserControlBase.
	/// </summary>
	public class DesignerUserControlBase : System.Windows.Forms.UserControl
	{
		public DesignerFormBase DesignerForm
		{
            get
            {
                Control parent = this.Parent;

                // Walks up from the direct parent and returns the nearest DesignerFormBase, or
                // null when unparented or none exists.
                while (parent != null)
                {
                    DesignerFormBase form = parent as DesignerFormBase;

                    if (form != null)
                        return form;

                    parent = parent.Parent;
                }

                return null;
            }
		}

        public void EnableApplyButton()
		{ 
			if ( DesignerForm != null ) 
                DesignerForm.EnableApply(); 
		} 
	}
}
