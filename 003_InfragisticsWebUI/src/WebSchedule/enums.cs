using System;

namespace Infragistics.WebUI.WebSchedule
{    
    /// <summary> Determines how the control renders for the client browser. </summary>
    public enum BrowserTarget
    {
        /// <summary> 
        /// The control renders for up-level browsers. (Default)
        /// </summary>
        /// <remarks>
        /// The control's elements
        /// render <c>onclick</c>, <c>onkeypress</c>, and <c>onmouseover</c> functions where necessary.
        /// </remarks>
        UpLevel = 0,
        /// <summary> 
        /// The control renders for down-level browsers.
        /// </summary>
        DownLevel = 1,
        ///<summary> The control detects the browser's capabilities and renders DownLevel or UpLevel as needed.</summary>
        Auto = 2
    }    
    
    /// <summary>
    /// Controls the length of the labels in the <c>&lt;&lt; &gt;&gt;</c> buttons at the 
    /// top of the dateChooser.
    /// </summary>
    public enum CalendarPresetNextPrevFormat
    {
        /// <summary> Use the format of the current settings. (Default)</summary>
        NoChange = -1,

        /// <summary> Use the value in the <see cref="WebDateChooser.Calendar.PrevMonthText"/>
        /// and <see cref="WebDateChooser.Calendar.NextMonthText"/> properties. </summary>
        CustomText = 0,

        /// <summary> Show short month names ("Jan", "Feb", etc).</summary>
        ShortMonth = 1,

        /// <summary> Show full month names ("January", "February", etc).</summary>
        FullMonth = 2,

        /// <summary> Show small triangles. </summary>
        SmallTriangle = 3,

        /// <summary> Show large triangles </summary>
        Triangle = 4,
    }

    /// <summary>
    /// Presets the style of the control.
    /// </summary>
    public enum CalendarStylePreset
    {
        /// <summary> Keep the current style settings.</summary>
        NoChange = 0,

        /// <summary> Use Microsoft Windows Explorer styles. (Default)</summary>
        Default = 1,

        /// <summary> Use a simple grey theme.</summary>
        Simple = 2,

        /// <summary> Use a professional blue and white theme.</summary>
        Professional1 = 3,

        /// <summary> Use a professional grey and white theme.</summary>
        Professional2 = 4,

        /// <summary> Use an old-fashioned styled theme.</summary>
        Classic = 5,

        /// <summary> Use a colorful theme.</summary>
        Colorful1 = 6,

        /// <summary> Use a less vibrant colorful theme.</summary>
        Colorful2 = 7,

        /// <summary> Use a blue background with orange highlights.</summary>
        Blue1 = 8,

        /// <summary> Use a blue background with yellow and white highlights.</summary>
        Blue2 = 9,

        /// <summary> Use a blue background, white titlebar with yellows.</summary>
        Blue3 = 10,

        /// <summary> Use a pink background with blue titles and yellow headers.</summary>
        Rose = 11,

        /// <summary> Use a silver and blue theme with minimal highlights.</summary>
        Silver = 12,

        /// <summary> Use a silver theme with gold highlights.</summary>
        /// <remarks> Designed to be used with the <see cref="CalendarControlStylePreset.GoldLogo"/> preset.</remarks>
        Metal = 13,

        /// <summary> Use a medium grey theme with black titles.</summary>
        LightGray1 = 14,

        /// <summary> Use a medium grey theme with blue titles.</summary>
        LightGray2 = 15,

        /// <summary> Use a medium grey theme with red titles.</summary>
        LightGray3 = 16,

        /// <summary> Use a grey theme and borders around the days.</summary>
        LightGrayWithBorders = 17,

        /// <summary> Use a blue theme and borders around the days.</summary>
        BlueWithBorders = 18,

        /// <summary> Use a black and white theme.</summary>
        Black = 19
    }
    
    /// <summary> Display format of WebDateChooser text. </summary>
    public enum DateFormat
    {
        /// <summary> Show dates with short names.</summary>
        Short = 0,

        /// <summary> Show dates with long names.</summary>
        Long = 1
    }
    
    /// <summary> Controls the presence of borders that display around the days. </summary>
    /// <remarks> If the <see cref="VisibleMonthCount"/> is greater than one, the blank state 
    /// borders are ignored and not visible.</remarks>
    public enum GridLinesType {
        /// <summary> Show no borders around the days. </summary>
        None = 0,
        /// <summary> Show vertical borders / columns between the days. </summary>
        Vertical = 1, 
        /// <summary> Show horizontal borders / rows between the days. </summary>
        Horizontal = 2,
        /// <summary> Show both borders / a grid that encloses each day. </summary>
        Both = 3
    }
    
    /// <summary> Controls if the date chooser should release to the server when the date, month, or year 
    /// is changed. </summary>
    internal enum PostChange
    {
        /// <summary> The Post emits from its current setting.</summary>
        None = 0,
        /// <summary> After the value is changed the DateChooser is immediately sent to the server. </summary>
        On,
        /// <summary> The date chooser does not release to the server after the value is changed.</summary>
        Off
    }


    /// <summary> Controls the selection of days in the <see cref="Calendar"/> user interface. </summary>
    public enum VisibleDays
    {
        /// <summary> Show all days. </summary>
        AllDays = 0,

        /// <summary> Show only weekdays (exclude Saturday and Sunday).</summary>
        WeekDays = 1,

        /// <summary> Do not display days.</summary>
        None = 2,
    }

    ///<summary>Determines the setting of the datechooser value to null when the control value is deleted.</summary>
    public enum NullValueRepresentation { 
        /// <summary>NullText text value of WebDateChooser is mapped to a null date</summary>
        NotSet = 0, 
        /// <summary>NullText text value of WebDateChooser is mapped to System.DBNull.Value</summary> 
        DBNull = 1,
        /// <summary>NullText text value of WebDateChooser is mapped to a null date</summary>
        Null = 2,
        /// <summary>NullText text value of WebDateChooser is mapped to System.DateTime.MinValue.</summary>
        DateTime_MinValue = 3
    }
}
