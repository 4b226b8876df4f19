namespace Infragistics.Web.AppStyling.CSS
{
	/// <summary>
	/// Values of the CSS "cursor" property; "_" stands for the "-" of the CSS name.
	/// </summary>
	public enum CssCursor
	{
		NotSet,
		Auto,
		Default,
		Pointer,
		Hand,
		Crosshair,
		Move,
		Text,
		Wait,
		Help,
		Progress,
		Not_Allowed,
		No_Drop,
		Col_Resize,
		Row_Resize,
		N_Resize,
		NE_Resize,
		E_Resize,
		SE_Resize,
		S_Resize,
		SW_Resize,
		W_Resize,
		NW_Resize
	}
}
