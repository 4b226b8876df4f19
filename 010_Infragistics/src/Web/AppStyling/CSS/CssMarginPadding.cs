/*
 * Holds the four side lengths of a CSS margin or padding box, with a !important flag for each side
 * and one for the shorthand. CssAnalyzer hands margin and padding declarations to SetProperty,
 * which finds the sides by property name through TypeDescriptor. ToString writes them back under
 * the name given to the constructor: one shorthand line when all sides are set, or separate
 * longhand lines otherwise.
 */
using System;
using System.Web.UI.WebControls;
using System.Text;

namespace Infragistics.Web.AppStyling.CSS
{
	public class CssMarginPadding : ICssStyleAttribute
	{
		#region Class Variables

		private Unit bottom;
		private Unit left;
		private Unit right;
		private Unit top;

		private bool bottomImportant;
		private bool topImportant;
		private bool rightImportant;
		private bool leftImportant;
		/// <summary>
		/// Used only for the shorthand line; each longhand line uses its own side flag instead.
		/// </summary>
		private bool important;

		/// <summary>
		/// The CSS property name, such as "margin" or "padding", that starts every line ToString
		/// writes.
		/// </summary>
		private string cssName;

		#endregion

		public CssMarginPadding( string name)
		{
			cssName = name;
		}

		#region Public Properties

		public Unit Bottom
		{
			get
			{
				return bottom;
			}
			set
			{
				bottom = value;
			}
		}

		public Unit Left
		{
			get
			{
				return left;
			}
			set
			{
				left = value;
			}
		}

		public Unit Right
		{
			get
			{
				return right;
			}
			set
			{
				right = value;
			}
		}

		public Unit Top
		{
			get
			{
				return top;
			}
			set
			{
				top = value;
			}
		}

		#endregion

		#region Important Flags

		public bool Important
		{
			get
			{
				return important;
			}
			set
			{
				important = value;
			}
		}

		public bool TopImportant
		{
			get
			{
				return topImportant;
			}
			set
			{
				topImportant = value;
			}
		}

		public bool BottomImportant
		{
			get
			{
				return bottomImportant;
			}
			set
			{
				bottomImportant = value;
			}
		}

		public bool RightImportant
		{
			get
			{
				return rightImportant;
			}
			set
			{
				rightImportant = value;
			}
		}

		public bool LeftImportant
		{
			get
			{
				return leftImportant;
			}
			set
			{
				leftImportant = value;
			}
		}

		#endregion

		#region Public Methods

		public void SetProperty( CssAttribute attribute, string prop2, string prop3)
		{
			string val = attribute.Value;

			if( prop2.Length > 0)
			{
				// Capitalizes the side word, so "top" from "margin-top" finds the Top property. A
				// word that names no property finds nothing, and the declaration is ignored.
				prop2 = prop2[0].ToString().ToUpper() + prop2.Remove( 0, 1);
				System.ComponentModel.PropertyDescriptor pd = System.ComponentModel.TypeDescriptor.GetProperties( this)[prop2];
				if( pd != null)
				{
					// A value that is not a length makes Unit.Parse throw. The caller,
					// SetAttribute, keeps the declaration as written when the exception is a
					// FormatException.
					pd.SetValue( this, Unit.Parse(val));
					if( (pd = System.ComponentModel.TypeDescriptor.GetProperties( this)[prop2 + "Important"]) != null)
						pd.SetValue( this, attribute.Important);
				}
			}
			else
			{
				// The shorthand sets only the shared flag and leaves the side flags as they were.
				this.important = attribute.Important;
				// Repeated spaces leave empty pieces after the split. Those pieces are skipped and
				// do not advance count, so "1px  2px" still counts as two values.
				string[] parts = val.Split( ' ');

				// Shorthand order: the first value is top, then right, bottom and left.
				string[] longhand = new string[]{"Top", "Right", "Bottom", "Left"};
			
				int count = 0;
				for( int i = 0; i < parts.Length; i++)
				{
					string s = parts[i].Replace( " ", "");

					if( s.Length > 0)
					{
						System.ComponentModel.PropertyDescriptor pd = System.ComponentModel.TypeDescriptor.GetProperties( this)[longhand[count]];
						if( pd != null)
							pd.SetValue( this, Unit.Parse(s));
						count++;
					}
				}
			
				// With one value, Top is copied to all four sides. With two, such as "1px 2px",
				// top and bottom are 1px and right and left are 2px. With three, left copies
				// right.
				if( count == 1)
				{
					foreach( string s in longhand)
					{
						System.ComponentModel.PropertyDescriptor pd = System.ComponentModel.TypeDescriptor.GetProperties( this)[s];
						if( pd != null)
							pd.SetValue( this, Top);
					}
				}
				else if( count == 2)
				{
					Bottom = Top;
					Left = Right;
				}
				else if( count == 3)
					Left = Right;
			}
		}

		#endregion

		#region Override

		public override string ToString()
		{
			StringBuilder bldr = new StringBuilder();

			// The shorthand needs all four sides set. For 1px on every side it writes
			// "\tmargin:1px"; if any side is empty, each set side gets its own line and its own
			// flag.
			if( !top.IsEmpty && !right.IsEmpty && !bottom.IsEmpty && !left.IsEmpty)
			{
				if( (this.top == this.right) && (this.right == this.bottom) && (this.bottom == this.left))
					bldr.Append( "\t" + cssName + ":" + this.top.ToString());
				else
					bldr.Append( "\t" + cssName + ":" + this.top.ToString() + " " + this.right.ToString() + " " + this.bottom.ToString() + " " + this.left.ToString());

				if( this.Important) 
					bldr.Append( " !important");
				bldr.Append( ";\r\n");
			}
			else
			{
				if( !top.IsEmpty)
				{
					bldr.Append( "\t" + cssName + "-top:" + this.top.ToString());
					if( this.TopImportant) 
						bldr.Append( " !important");
					bldr.Append( ";\r\n");
				}
			
				if( !right.IsEmpty)
				{
					bldr.Append( "\t" + cssName + "-right:" + this.right.ToString());
					if( this.RightImportant) 
						bldr.Append( " !important");
					bldr.Append( ";\r\n");
				}
			
				if( !bottom.IsEmpty)
				{
					bldr.Append( "\t" + cssName + "-bottom:" + this.bottom.ToString());
					if( this.BottomImportant) 
						bldr.Append( " !important");
					bldr.Append( ";\r\n");
				}
			
				if( !left.IsEmpty)
				{
					bldr.Append( "\t" + cssName + "-left:" + this.left.ToString());
					if( this.LeftImportant) 
						bldr.Append( " !important");
					bldr.Append( ";\r\n");
				}
			}

			return bldr.ToString();
		}

		#endregion
	}
}
