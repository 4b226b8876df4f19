/*
 * Declares an internal enum with two values, Default and Hover, usable only within this assembly.
 */
namespace Infragistics.WebUI.WebDropDown
{
    internal enum StyleType 
    {
        Default,        
        Hover
    }	
}
