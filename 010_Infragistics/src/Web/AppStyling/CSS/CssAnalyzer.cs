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
		/// order from 0.
		/// </summary>
		public StyleSheet( string[] classNames)
		{
			_classes = new Hashtable();
			int index = 0;
			foreach( string name in classNames)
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
}
