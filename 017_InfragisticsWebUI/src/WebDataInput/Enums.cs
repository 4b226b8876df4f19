namespace Infragistics.WebUI.WebDataInput
{
	/// <summary>
	/// How the rounded corners of a <see cref="WebImageButton"/> are rendered.
	/// </summary>
	public enum ButtonRoundedCornersType
	{
		Auto
	}

	/// <summary>
	/// The built-in triangle images drawn on the spin buttons.
	/// </summary>
	public enum DefaultTriangleImages
	{
		Normal
	}

	/// <summary>
	/// Where the buttons of an edit control are shown.
	/// </summary>
	public enum ButtonDisplay
	{
		None
	}
}
