/*
 * Defines an abstract web control base for calendars that implements ICalendar. Its virtual
 * SelectedDate is hidden from designer serialization and from the property grid.
 */
using System;
using System.Security;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Drawing.Design;
using System.Web;
using System.Web.UI;
using System.Web.Security;
using System.Web.UI.WebControls;
using System.Security.Permissions;
using Infragistics.WebUI.Shared;
using Infragistics.Shared;
using System.Web.Script.Serialization;

namespace Infragistics.WebUI.WebSchedule
{
	#region Base Class Overrides
	/// <summary>
	/// The base class for the Calendar.  It inherits from System.Web.UI.WebControls.WebControl.
	/// </summary>
	public abstract class CalendarBase : System.Web.UI.WebControls.WebControl, ICalendar
	{
		#region Public methods

		/// <summary>The date selected on the Calendar</summary>
		[ DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ), Browsable( false ) ]
		public virtual System.DateTime SelectedDate
		{
			// Returns the current date, with its time at midnight, on each read unless a derived
			// class overrides the property.
			get
			{
				return System.DateTime.Today;
			}
			set 
			{
				
			}
			
		}
		#endregion //Public methods
		
	}
	#endregion //Base Class Overrides
}
