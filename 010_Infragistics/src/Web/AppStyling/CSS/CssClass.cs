namespace Infragistics.Web.AppStyling.CSS
{
	/// <summary>
	/// One class (rule) of a style sheet: its selector, its place in the sheet and its style.
	/// </summary>
	public class CssClass
	{
		private string name;
		private int index;
		private CssStyleObject style = new CssStyleObject();

		public CssClass( string name, int index)
		{
			this.name = name;
			this.index = index;
		}

		public string Name
		{
			get
			{
				return name;
			}
		}

		/// <summary>
		/// The place of the class in its style sheet, from 0.
		/// </summary>
		public int Index
		{
			get
			{
				return index;
			}
		}

		public CssStyleObject Style
		{
			get
			{
				return style;
			}
		}

		/// <summary>
		/// Writes the rule: the name, then its properties between braces.
		/// </summary>
		public override string ToString()
		{
			return name + "\r\n{\r\n" + style.ToString() + "}";
		}
	}
}
