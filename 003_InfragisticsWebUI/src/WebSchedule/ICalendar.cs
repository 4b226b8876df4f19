using System;

namespace Infragistics.WebUI.WebSchedule
{
    /// <summary>
    /// Required by controls that represent singleton dates and are connected to a Calendar that must surface selection notification events.
    /// </summary>
    public interface ICalendar 
    {
        /// <summary>
        /// Must return the selected date.
        /// </summary>
        DateTime SelectedDate { get; set; }
    }
}
