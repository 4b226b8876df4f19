namespace Infragistics.WebUI.WebSchedule {
    /// <summary> Reqired by controls that want to use the manditory display/hide UI for any interactive UI. </summary>
    public interface ICanDropDown
    {
        /// <summary> Gets or sets if the Control('s Dialog) is currently visible. </summary>
        bool DropDownVisible { get; set; }
    }
}
