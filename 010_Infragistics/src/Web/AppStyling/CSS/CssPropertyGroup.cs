using System.Collections;
using System.Text;

namespace Infragistics.Web.AppStyling.CSS
{
	/// <summary>
	/// Holds the declarations of one property group (e.g. all "font" and "font-*" keywords) in the
	/// order they were first met, and writes them back as "key:value;" lines.
	/// </summary>
	public abstract class CssPropertyGroup : ICssStyleAttribute
	{
		private string cssName;
		private ArrayList keys = new ArrayList();
		private Hashtable values = new Hashtable();
		private Hashtable important = new Hashtable();

		protected CssPropertyGroup( string cssName)
		{
			this.cssName = cssName;
		}

		/// <summary>
		/// The value of a keyword of the group, named without the group's name: "" for the
		/// shorthand, "color" for background-color, "top-width" for border-top-width; null
		/// when not set. Setting null removes it.
		/// </summary>
		public string this[string name]
		{
			get
			{
				return (string)values[name];
			}
			set
			{
				if( value == null)
				{
					keys.Remove( name);
					values.Remove( name);
					important.Remove( name);
				}
				else
				{
					if( !keys.Contains( name))
						keys.Add( name);
					values[name] = value;
				}
			}
		}

		public bool IsImportant( string name)
		{
			return important[name] != null;
		}

		public void SetProperty( CssAttribute attribute, string prop2, string prop3)
		{
			string name = prop3.Length > 0 ? prop2 + "-" + prop3 : prop2;
			this[name] = attribute.Value;
			important[name] = attribute.Important ? (object)true : null;
		}

		public override string ToString()
		{
			StringBuilder bldr = new StringBuilder();
			foreach( string name in keys)
			{
				bldr.Append( "\t" + cssName + (name.Length > 0 ? "-" + name : "") + ":" + values[name]);
				if( IsImportant( name))
					bldr.Append( " !important");
				bldr.Append( ";\r\n");
			}
			return bldr.ToString();
		}
	}
}
