using System;
using System.Collections;

namespace Infragistics.Web.AppStyling.CSS
{
	/// <summary>
	/// One entry of a rule: either a keyword/value declaration or a comment.
	/// </summary>
	public class CssAttribute
	{
		#region Class Variables

		private string keyword;
		private string val;
		private AttributeType type;
		private int index;
		private bool knownKeyword;
		private bool important;

		#endregion


		public CssAttribute( string keyword, string val, int index, 
								bool important, bool known)
		{
			this.keyword = keyword;
			this.val = val;
			this.index = index;
			this.type = AttributeType.Normal;
			this.knownKeyword = known;
			this.important = important;
		}

		/// <summary>
		/// Comment entries carry only the text and position; keyword stays null and both flags stay
		/// false.
		/// </summary>
		public CssAttribute( string comment, int index)
		{
			this.val = comment;
			this.index = index;
			this.type = AttributeType.Comment;
		}

		#region Public Properties

		/// <summary>
		/// Returns the keyword associated with this attribute
		/// </summary>
		public string Keyword
		{
			get
			{
				return keyword;
			}
		}

		/// <summary>
		/// Returns the value associated with this attribute
		/// </summary>
		public string Value
		{
			get
			{
				return val;
			}
		}

		/// <summary>
		/// Returns the index of this attribute as it was found in the original file and 
		/// as it appeared in the file collection.
		/// </summary>
		public int Index
		{
			get
			{
				return index;
			}
		}

		/// <summary>
		/// Returns the type of attribute that this is (ex. Comment or Normal)
		/// </summary>
		public AttributeType Type
		{
			get	
			{
				return type;
			}
		}

		/// <summary>
		/// Returns a boolean indicating whether or not the keyword for this attribute 
		/// is one that is known to be supported.
		/// </summary>
		public bool KnownKeyword
		{
			get
			{
				return knownKeyword;
			}
		}

		/// <summary>
		/// A boolean indicating whether or not this is denoted in the file as a important attribute.
		/// </summary>
		public bool Important
		{
			get
			{
				return important;
			}
		}

		#endregion
	}

	/// <summary>
	/// Holds the CSS classes of a style sheet, each stored under its key with the position it had
	/// when read.
	/// </summary>
	public class StyleSheet
	{
		#region Class Variables

		private System.Collections.Hashtable _classes = new System.Collections.Hashtable();

		#endregion

		#region Constructors

		public StyleSheet( string file)
		{
			// A missing file leaves the sheet with no classes instead of throwing.
			if( System.IO.File.Exists( file))
			{
				// get the string data
				using( System.IO.FileStream fStream = new System.IO.FileStream( file, System.IO.FileMode.Open, System.IO.FileAccess.Read))
				{
					using( System.IO.StreamReader sReader = new System.IO.StreamReader( fStream))
					{
						string str = sReader.ReadToEnd(); 
						sReader.Close();
						fStream.Close();

						// The text is first split into entries, then grouped, then turned into
						// classes.
						ArrayList list = CssAnalyzer.Analyze( str);
						Hashtable map = CssAnalyzer.Parse( list);
						_classes = CssAnalyzer.GetClasses( map);
					}
				}
			}
		}

		/// <summary>
		/// Keys are lower-cased, while each class keeps the name as given; indices follow array
		/// order from 0. A name met again in another case is kept once, as first given.
		/// </summary>
		public StyleSheet( string[] classNames)
		{
			_classes = new Hashtable();
			int index = 0;
			foreach( string name in classNames)
				if( !_classes.ContainsKey( name.ToLower()))
					_classes[name.ToLower()] = new CssClass( name, index++);
		}

		#endregion

		#region Public Methods

		/// <summary>
		/// Places each class by its Index, so the output follows the original order; indices must
		/// run from 0 to Count - 1 without repeats.
		/// </summary>
		public override string ToString()
		{
			string[] arr = new string[_classes.Count];

			foreach( DictionaryEntry deIterator in _classes)
			{
				CssClass cls = (CssClass)deIterator.Value;
				string str = cls.ToString() + "\r\n\r\n";
				arr[cls.Index] = str;
			}

			string build = "";
			foreach( string extract in arr)
				build += extract;

			return build;
		}

		#endregion

		#region Public Properties

		public System.Collections.Hashtable Classes
		{
			get
			{
				return _classes;
			}
			set
			{
				_classes = value;
			}
		}

		#endregion
	}

	/// <summary>
	/// Reads CSS text into rules and declarations and builds the classes of a style sheet from
	/// them.
	/// </summary>
	public class CssAnalyzer
	{
		/// <summary>
		/// Keywords that the style objects hold; any keyword that starts with one of the group
		/// names is held by that group.
		/// </summary>
		private static readonly string[] knownKeywords = new string[]{ "margin", "margin-top", "margin-right", "margin-bottom", "margin-left",
				"padding", "padding-top", "padding-right", "padding-bottom", "padding-left",
				"cursor", "color", "letter-spacing", "text-align", "text-decoration", "vertical-align"};

		private static readonly string[] groups = new string[]{ "background", "border", "font"};

		/// <summary>
		/// Splits CSS text into its rules and top-level comments, in file order. A rule's entry has
		/// the selector as its keyword and the text between its braces as its value; each entry's
		/// index is its place in the list.
		/// </summary>
		public static ArrayList Analyze( string css)
		{
			ArrayList list = new ArrayList();
			int pos = 0;
			while( pos < css.Length)
			{
				int comment = css.IndexOf( "/*", pos);
				int open = css.IndexOf( '{', pos);
				if( comment >= 0 && (open < 0 || comment < open) && css.Substring( pos, comment - pos).Trim().Length == 0)
				{
					int end = css.IndexOf( "*/", comment + 2);
					end = end < 0 ? css.Length : end + 2;
					list.Add( new CssAttribute( css.Substring( comment, end - comment), list.Count));
					pos = end;
					continue;
				}
				if( open < 0)
					break;

				// Finds the matching brace, so nested blocks such as @media stay in one rule.
				int depth = 1;
				int close = open + 1;
				for( ; close < css.Length && depth > 0; close++)
				{
					if( css[close] == '{')
						depth++;
					else if( css[close] == '}')
						depth--;
				}
				// An unclosed last rule runs to the end of the text.
				string body = css.Substring( open + 1, (depth == 0 ? close - 1 : close) - open - 1);
				list.Add( new CssAttribute( css.Substring( pos, open - pos).Trim(), body, list.Count, false, false));
				pos = close;
			}
			return list;
		}

		/// <summary>
		/// Turns the rules found by Analyze into a table of selector to its list of declarations
		/// and comments. Each declaration carries the index of its rule; a selector met twice gets
		/// the declarations of both rules.
		/// </summary>
		public static Hashtable Parse( ArrayList list)
		{
			Hashtable map = new Hashtable();
			foreach( CssAttribute rule in list)
			{
				if( rule.Type != AttributeType.Normal)
					continue;

				ArrayList declarations = map[rule.Keyword] as ArrayList;
				if( declarations == null)
					map[rule.Keyword] = declarations = new ArrayList();

				string body = rule.Value;
				int start = 0;
				int parens = 0;
				char quote = '\0';
				for( int i = 0; i <= body.Length; i++)
				{
					char c = i < body.Length ? body[i] : ';';
					if( quote != '\0')
					{
						if( c == quote)
							quote = '\0';
					}
					else if( c == '"' || c == '\'')
						quote = c;
					else if( c == '(')
						parens++;
					else if( c == ')')
						parens--;
					else if( c == '/' && i + 1 < body.Length && body[i + 1] == '*')
					{
						AddDeclaration( declarations, body.Substring( start, i - start), rule.Index);
						int end = body.IndexOf( "*/", i + 2);
						end = end < 0 ? body.Length : end + 2;
						declarations.Add( new CssAttribute( body.Substring( i, end - i), rule.Index));
						start = end;
						i = end - 1;
					}
					else if( c == ';' && parens <= 0)
					{
						AddDeclaration( declarations, body.Substring( start, i - start), rule.Index);
						start = i + 1;
					}
				}
			}
			return map;
		}

		private static void AddDeclaration( ArrayList declarations, string text, int index)
		{
			int colon = text.IndexOf( ':');
			if( colon <= 0)
				return;

			string keyword = text.Substring( 0, colon).Trim().ToLower();
			string val = text.Substring( colon + 1).Trim();
			bool important = false;
			int bang = val.LastIndexOf( '!');
			if( bang >= 0 && val.Substring( bang + 1).Trim().ToLower() == "important")
			{
				important = true;
				val = val.Substring( 0, bang).Trim();
			}

			bool known = Array.IndexOf( knownKeywords, keyword) >= 0;
			foreach( string group in groups)
				known |= keyword == group || keyword.StartsWith( group + "-");

			declarations.Add( new CssAttribute( keyword, val, index, important, known));
		}

		/// <summary>
		/// Builds a class for each selector of the table, keyed by its lower-cased name and
		/// numbered from 0 in file order. Known declarations go to the class's style object;
		/// the others, and values the style object cannot hold, are kept as they were written.
		/// Comments are dropped.
		/// </summary>
		public static Hashtable GetClasses( Hashtable map)
		{
			ArrayList names = new ArrayList( map.Keys);
			int[] order = new int[names.Count];
			for( int i = 0; i < names.Count; i++)
			{
				ArrayList declarations = (ArrayList)map[names[i]];
				order[i] = declarations.Count > 0 ? ((CssAttribute)declarations[0]).Index : int.MaxValue;
			}
			object[] sorted = names.ToArray();
			Array.Sort( order, sorted);

			Hashtable classes = new Hashtable();
			foreach( string name in sorted)
			{
				CssClass cls = classes[name.ToLower()] as CssClass;
				if( cls == null)
					classes[name.ToLower()] = cls = new CssClass( name, classes.Count);

				foreach( CssAttribute attribute in (ArrayList)map[name])
				{
					if( attribute.Type == AttributeType.Normal)
						SetAttribute( cls.Style, attribute);
				}
			}
			return classes;
		}

		private static void SetAttribute( CssStyleObject style, CssAttribute attribute)
		{
			if( !attribute.KnownKeyword)
			{
				style.AppendUnhandledAttribute( attribute);
				return;
			}

			// "border-top-color" gives "border", "top" and "color".
			string[] parts = attribute.Keyword.Split( new char[]{ '-'}, 3);
			string prop2 = parts.Length > 1 ? parts[1] : "";
			string prop3 = parts.Length > 2 ? parts[2] : "";

			ICssStyleAttribute group = null;
			switch( parts[0])
			{
				case "margin":		group = style.Margin;		break;
				case "padding":		group = style.Padding;		break;
				case "background":	group = style.Background;	break;
				case "border":		group = style.Border;		break;
				case "font":		group = style.Font;			break;
			}

			try
			{
				if( group != null)
					group.SetProperty( attribute, prop2, prop3);
				else
				{
					// "text-align" names the property TextAlign.
					string name = "";
					foreach( string part in parts)
						name += part[0].ToString().ToUpper() + part.Substring( 1);
					name = name.Replace( "-", "");

					System.ComponentModel.PropertyDescriptor pd = System.ComponentModel.TypeDescriptor.GetProperties( style)[name];
					style.SetProperty( pd, attribute);

					// A word that the enum does not name is kept as written.
					object o = pd.GetValue( style);
					if( o is Enum && o.ToString() == "NotSet")
						style.AppendUnhandledAttribute( attribute);
				}
			}
			catch( FormatException)
			{
				// A value that is no unit, such as "auto", is kept as written.
				style.AppendUnhandledAttribute( attribute);
			}
		}
	}
}
