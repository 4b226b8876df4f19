using System.Web;
using System.Web.UI;
using System.Drawing.Design;

using Infragistics.WebUI;
using Infragistics.WebUI.Shared;

namespace Infragistics.WebUI.UltraWebNavigator
{
    /// <summary>
    /// Class used to add styles to the Tree Control
    /// </summary>
    public class Style : Infragistics.WebUI.Shared.Style
    {
        /// <summary>
        /// Constructor for the Style object
        /// </summary>
        public Style()
        {
        }

        /// <summary>
        /// Returns string representation of this object
        /// </summary>
        /// <returns>string object</returns>
        public override string ToString()
        {
            // A style is shown as its CSS class name, for example in designer property grids.
            return this.CssClass;
        }

    }
}
