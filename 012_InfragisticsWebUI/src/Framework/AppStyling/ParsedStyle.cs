#region Infragistics Source Cleanup (Region)

using System;
using System.Collections;

namespace Infragistics.Web.UI.Framework.AppStyling
{
	#region ParsedStyle Class

	/// <summary>
	/// This is the class that represents a single name/value pair parsed from the css.
	/// </summary>
	public class ParsedStyle
	{
		private string _Name;
		private string _Value;

		/// <summary>
		/// Constructor 
		/// </summary>
		/// <param name="name"></param>
		/// <param name="value"></param>
		public ParsedStyle( string name, string value )
		{
			this._Name	= name;
			this._Value = value;
		}

		/// <summary>
		/// Gets / Sets the property name.
		/// </summary>
		public string Name
		{
			get { return _Name; }
			set { _Name = value; }
		}

		/// <summary>
		/// Gets / Sets the property value.
		/// </summary>
		public string Value
		{
			get { return _Value; }
			set { _Value = value; }
		}

		public override string ToString()
		{
			return this._Name + "=" + this._Value;
		}
	}
	#endregion

	#region ParsedStyleCollection Class

	/// <summary>
	/// Collection of parsed styles.
	/// </summary>
	public class ParsedStyleCollection : System.Collections.CollectionBase 
	{
		public override string ToString() 
		{
			string s = "";
			foreach( ParsedStyle ps in this)
			{
				s += ps.ToString();
			}
			return s;
		}

		/// <summary>
		/// The getter returns the first item with this name, or null. The setter replaces the first
		/// match, or adds the value when there is none.
		/// </summary>
		public ParsedStyle this[ string id ]
		{
			get 
			{ 
				ParsedStyleCollection psc = SearchForId( id );
				if ( psc != null )
					return psc[0];
				return null;
			}
			set 
			{ 
				ParsedStyleCollection psc = SearchForId( id );
				if ( psc == null )
				{
					Add( value );
					return;
				}
				List[ IndexOf( psc[0] ) ] = value;
			}
		}

		/// <summary>
		/// Returns null, not an empty collection, when nothing matches. The match is ordinal; an
		/// item with a null Name throws.
		/// </summary>
		public ParsedStyleCollection SearchForId( string id )
		{
			ParsedStyleCollection psc = null;

			foreach( ParsedStyle ps in this )
			{
				if ( ps.Name.Equals( id ) )
				{
					if ( psc == null )
						psc = new ParsedStyleCollection();
					psc.Add( ps );
				}
			}

			return psc;
		}

		/// <summary>
		/// Gets / Sets the element at the specified index in this collection.
		/// </summary>
		public ParsedStyle this[ int index ] 
		{
			get
			{
				return (ParsedStyle)List[index];
			}
			set
			{
				List[index] = value;
			}
		}

		/// <summary>
		/// Adds a single ParsedStyle into this collection.
		/// </summary>
		/// <param name="value"></param>
		/// <returns></returns>
		public int Add( ParsedStyle value )
		{
			return List.Add( value );
		}

		/// <summary>
		/// Adds a range of elements into this collection.
		/// </summary>
		/// <param name="value"></param>
		public void AddRange( ParsedStyleCollection value )
		{
			foreach(ParsedStyle o in value)
				List.Add( o );
		}

		/// <summary>
		/// Gets a value indicating the index of the specified ParsedStyle.
		/// </summary>
		/// <param name="value"></param>
		/// <returns></returns>
		public int IndexOf( ParsedStyle value )
		{
			return List.IndexOf(value);
		}

		/// <summary>
		/// Inserts a ParsedStyle into the collection.
		/// </summary>
		/// <param name="index"></param>
		/// <param name="value"></param>
		public void Insert( int index, ParsedStyle value )
		{
			List.Insert(index, value);
		}

		/// <summary>
		/// Removes the ParsedStyle from the collection.
		/// </summary>
		/// <param name="value"></param>
		public void Remove( ParsedStyle value )
		{
			List.Remove(value);
		}

		/// <summary>
		/// Indicates whether the specified ParsedStyle is in this collection.
		/// </summary>
		/// <param name="value"></param>
		/// <returns>true if the specified ParsedStyle is in this collection, false otherwise.</returns>
		public bool Contains( ParsedStyle value )
		{
			return List.Contains(value);
		} 
	}
	#endregion
}
#endregion Infragistics Source Cleanup (Region)
