/*
 * Pairs a CSS declaration string with an order number, and makes sure the string ends with a
 * semicolon.
 */
#region Infragistics Source Cleanup (Region)

using System.Web;
using System.Web.UI;

namespace Infragistics.Web.UI.Framework.AppStyling
{
	internal class DesignCssItem
	{
		internal string Value;
		internal int Order;

		internal DesignCssItem(string val, int order)
		{
			// An empty val fails here, because index -1 is read.
			if (val[val.Length - 1] != ';')
				val += ";";

			this.Value = val;
			this.Order = order;
		}
	}
}
#endregion Infragistics Source Cleanup (Region)
