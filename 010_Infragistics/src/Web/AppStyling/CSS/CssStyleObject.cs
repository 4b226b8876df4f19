/*
 * Collects the parsed declarations of one CSS class. It has group objects for background, font,
 * border, margin and padding, typed fields for cursor, color, letter spacing, text alignment, text
 * decoration and vertical alignment, and a buffer for declarations it cannot hold. CssAnalyzer
 * calls SetProperty with a property descriptor found by name, or AppendUnhandledAttribute, and
 * ToString writes everything back as tab-indented CSS lines. A typed property can have a partner
 * with an "Important" suffix, found by name through TypeDescriptor, that records whether it was
 * marked !important.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Infragistics.Web.AppStyling.CSS
{
	public class CssStyleObject
	{
		private CssBackground	bg;
		private CssMarginPadding margin;
		private CssMarginPadding padding;
		private CssBorder border;
		/// <summary>
		/// Declarations kept as written, already formatted as tab-indented lines, in the order they
		/// arrived.
		/// </summary>
		private StringBuilder unhandledAttributes;
		private CssFont font;
		private CssCursor cursor;

		/// <summary>
		/// Starts as Color.Empty, which ToString treats as unset.
		/// </summary>
		private System.Drawing.Color color;
		/// <summary>
		/// The default Unit is empty, and ToString skips it.
		/// </summary>
		private System.Web.UI.WebControls.Unit letterSpacing;
		private Infragistics.Web.AppStyling.CSS.TextAlign textAlign;
		private Infragistics.Web.AppStyling.CSS.TextDecoration textDecoration;
		private Infragistics.Web.AppStyling.CSS.VerticalAlign verticalAlign;

		private bool cursorImportant;
		private bool colorImportant;
		private bool letterSpacingImportant;
		private bool textAlignImportant;
		private bool textDecorationImportant;
		private bool verticalAlignImportant;

		/// <summary>
		/// Cursor is an enum, so it needs no object and starts as NotSet.
		/// </summary>
		public CssStyleObject()
		{
			bg = new CssBackground();
			margin = new CssMarginPadding( "margin");
			padding = new CssMarginPadding( "padding");
			border = new CssBorder();
			font = new CssFont();
			unhandledAttributes = new StringBuilder();
		}

		#region Public Properties

		public CssBackground Background
		{
			get
			{
				return bg;
			}
			set
			{
				bg = value;
			}
		}

		public CssMarginPadding Margin
		{
			get
			{
				return margin;
			}
			set
			{
				margin = value;
			}
		}

		public CssMarginPadding Padding
		{
			get
			{
				return padding;
			}
			set
			{
				padding = value;
			}
		}

		public CssBorder Border
		{
			get
			{
				return border;
			}
			set
			{
				border = value;
			}
		}

		public CssFont Font
		{
			get
			{
				return font;
			}
			set
			{
				font = value;
			}
		}

		public CssCursor Cursor
		{
			get
			{
				return cursor;
			}
			set
			{
				cursor = value;
			}
		}

		public System.Drawing.Color Color
		{
			get
			{
				return color;
			}
			set
			{
				color = value;
			}
		}

		public System.Web.UI.WebControls.Unit LetterSpacing
		{
			get
			{
				return letterSpacing;
			}
			set
			{
				letterSpacing = value;
			}
		}

		public Infragistics.Web.AppStyling.CSS.TextAlign TextAlign
		{
			get
			{
				return textAlign;
			}
			set
			{
				textAlign = value;
			}
		}

		public Infragistics.Web.AppStyling.CSS.TextDecoration TextDecoration
		{
			get
			{
				return textDecoration;
			}
			set
			{
				textDecoration = value;
			}
		}

		public Infragistics.Web.AppStyling.CSS.VerticalAlign VerticalAlign
		{
			get
			{
				return verticalAlign;
			}
			set
			{
				verticalAlign = value;
			}
		}

		#endregion

		#region Important Flags

		public bool CursorImportant
		{
			get
			{
				return cursorImportant;
			}
			set
			{
				cursorImportant = value;
			}
		}

		public bool ColorImportant
		{
			get
			{
				return colorImportant;
			}
			set
			{
				colorImportant = value;
			}
		}

		public bool LetterSpacingImportant
		{
			get
			{
				return letterSpacingImportant;
			}
			set
			{
				letterSpacingImportant = value;
			}
		}

		public bool TextAlignImportant
		{
			get
			{
				return textAlignImportant;
			}
			set
			{
				textAlignImportant = value;
			}
		}

		public bool TextDecorationImportant
		{
			get
			{
				return textDecorationImportant;
			}
			set
			{
				textDecorationImportant = value;
			}
		}

		public bool VerticalAlignImportant
		{
			get
			{
				return verticalAlignImportant;
			}
			set
			{
				verticalAlignImportant = value;
			}
		}

		#endregion

		#region Public Methods

		/// <summary>
		/// Picks the parse from the runtime type of the property's current value, so pd must be a
		/// non-null descriptor of this object's own properties.
		/// </summary>
		public void SetProperty( System.ComponentModel.PropertyDescriptor pd, CssAttribute attribute)
		{
			string val = attribute.Value;

			object o = pd.GetValue( this);
			if( o is System.Enum)
			{
				// Hyphens become underscores and spaces are removed to match enum member names.
				// The parse ignores case, and a word that matches no member leaves the old value
				// in place.
				val = val.Replace( "-", "_").Replace( " ", "");
				try
				{
					pd.SetValue( this, System.Enum.Parse( pd.PropertyType, val, true));
				}
				catch{}
			}
			else if( o is Unit)
			{
				// Unlike the enum and color branches, a parse failure here is not caught and
				// reaches the caller.
				pd.SetValue( this, Unit.Parse( val));
			}	
			else if( o is Color)
			{
				try
				{
					// If FromHtml throws, the text is taken as a color name through FromName
					// instead.
					pd.SetValue( this, System.Drawing.ColorTranslator.FromHtml( val));
				}
				catch
				{
					pd.SetValue( this, System.Drawing.Color.FromName( val));
				}
			}

			// set named important bool if exists
			if( (pd = System.ComponentModel.TypeDescriptor.GetProperties( this)[pd.Name + "Important"]) != null)
				pd.SetValue( this, attribute.Important);
		}

		/// <summary>
		/// Writes the keyword and value as parsed, adding " !important" back when flagged, in the
		/// same line format that ToString uses.
		/// </summary>
		public void AppendUnhandledAttribute( CssAttribute attribute)
		{
			unhandledAttributes.Append( "\t" + attribute.Keyword + ":" + attribute.Value);
			if( attribute.Important)
				unhandledAttributes.Append( " !important");
			unhandledAttributes.Append( ";\r\n");
		}

		public bool IsDirty()
		{
			return true;
		}

		#endregion

		#region Override

		public override string ToString()
		{
			StringBuilder bldr = new StringBuilder();
			// The group objects come first, then the verbatim declarations, then the typed values,
			// so the output order does not follow the input order.
			bldr.Append( Background.ToString());
			bldr.Append( Font.ToString());
			bldr.Append( Border.ToString());
			bldr.Append( Margin.ToString());
			bldr.Append( Padding.ToString());
			bldr.Append( unhandledAttributes.ToString());

			string[] keywords = new string[]{ "cursor", "color", "letter-spacing", "text-align", "text-decoration",
												 "vertical-align"};
			
			// Parallel arrays: entry i of keywords, values and important describes one property,
			// so all three must stay in the same order.
			object[] values = new object[]{ Cursor, Color, LetterSpacing, TextAlign, TextDecoration,
												 VerticalAlign};
			bool[] important = new bool[]{ CursorImportant, ColorImportant, LetterSpacingImportant, TextAlignImportant,
												 TextDecorationImportant, VerticalAlignImportant};

			for( int i = 0; i < values.Length; i++)
			{
				object o = values[i];

				// Each type has its own test for unset: an enum named NotSet, an empty Color or an
				// empty Unit is skipped. Enum names go back to CSS form, with underscores turned
				// into hyphens and the name lower-cased.
				if( o is Enum && !o.ToString().Equals( "NotSet"))
					bldr.Append( "\t" + keywords[i] + ":" + ((Enum)o).ToString().Replace( "_", "-").ToLower() + (important[i] ? " !important" : "") + ";\r\n");

				else if( o is Color && !((Color)o).IsEmpty)
					bldr.Append( "\t" + keywords[i] + ":" + System.Drawing.ColorTranslator.ToHtml( (Color)o) + (important[i] ? " !important" : "") + ";\r\n");

				else if( o is Unit && !((Unit)o).IsEmpty)
					bldr.Append( "\t" + keywords[i] + ":" + o.ToString() + (important[i] ? " !important" : "") + ";\r\n");
			}
			return bldr.ToString();
		}

		#endregion
	}
}
