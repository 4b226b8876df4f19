namespace Infragistics.WebUI.WebSchedule
{
}
