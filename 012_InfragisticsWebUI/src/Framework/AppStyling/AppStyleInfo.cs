using System;

namespace Infragistics.Web.UI.Framework.AppStyling
{
	/// <summary>
	/// Describes a Web application style set, or theme, by its roles and whether it is supported.
	/// </summary>
	public sealed class AppStyleInfo
	{
		private string _styleInfoName;
		private string _cssFileName;
		private string _cssPrefix;
		private RoleInfo[] _roleInfo;

		/// <summary>
		/// Constructor for an AppStyleInfo
		/// </summary>
		/// <param name="styleInfoName">the name of the application style info item</param>
		/// <param name="cssFileName">the name of the css file</param>
		/// <param name="cssPrefix">the style prefix for this app style</param>
		/// <param name="roleInfo">the roles as an array</param>
		public AppStyleInfo(string styleInfoName, string cssFileName, string cssPrefix, RoleInfo[] roleInfo)
		{
			// Assigns through the setters, which store the values unchanged; null is accepted for
			// every argument.
			StyleInfoName = styleInfoName;
			CssFileName = cssFileName;
			CssPrefix = cssPrefix;
			// The array is kept by reference, so changes a caller makes to it later show through
			// RoleInfo() and the indexer.
			_roleInfo = roleInfo;
		}

		/// <summary>
		/// Gets or sets the name of the Web application style.
		/// </summary>
		/// <remarks>
		/// This name identifies the AppStyleInfo. 
		/// </remarks>
		public string StyleInfoName
		{
			get { return _styleInfoName; }

			set { _styleInfoName = value; }
		}

		/// <summary>
		/// Gets or sets the name of the css file of the Web application style.
		/// </summary>
		/// <remarks>
		/// This name (e.g. ig_shared.css), identifies the AppStyleInfo. 
		/// </remarks>
		public string CssFileName
		{
			get { return _cssFileName; }

			set { _cssFileName = value; }
		}

		/// <summary>
		/// Gets or sets the css prefix of the Web application style.
		/// </summary>
		public string CssPrefix
		{
			get { return _cssPrefix; }

			set { _cssPrefix = value; }
		}

		/// <summary>
		/// Returns an array of RoleInfo items that describes the Web application style.
		/// </summary>
		/// <returns>An Array of RoleInfo items.</returns>
		public RoleInfo[] RoleInfo()
		{
			// Returns the stored array itself, not a copy, so writes to its elements change this
			// style info.
			return _roleInfo;
		}

		/// <summary>
		/// Returns a RoleInfo item that corresponds to the indexed role.
		/// </summary>
		public RoleInfo this[string roleName]
		{
			// Linear scan with ordinal, case-sensitive matching; returns the first match, or null
			// when the array is null or nothing matches.
			get
			{
				RoleInfo[] roleInfo = RoleInfo();
				if (roleInfo == null)
					return null;

				foreach (RoleInfo ri in roleInfo)
				{
					// A null element in the array would throw here.
					if (ri.RoleName == roleName)
						return ri;
				}

				return null;
			}
		}
	}

	/// <summary>
	/// This class represents a single role inside of an application style
	/// </summary>
	public sealed class RoleInfo
	{
		// The name of a role (e.g. Control, Button, Hover)
		private string roleName;

		// (this is an index value that maybe should be the name of the role, but it avoids an O(n))
		private int baseRoleName;

		// Unused, but may be needed to sort role info by some desired priority that is not represented by the its sequence position in the role arrar.
		private int priority;

		// The selector as written, all selectors are described under the style set path
		private string selector;

		// Whether the role is supported
		private bool supported = true;
		
		// Index of the role
		private int _index = -1;

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="roleName">the name of the role (i.e. Button, DropdownContainer, Hover, Editor, etc...</param>
		/// <param name="baseRoleName">the index (and eventually the name) that this role should take on as old class names</param>
		/// <param name="selector">The selector is one that cannot be handled by css as a class and so must be already transformed to a selector like SomeIdPath span.OldClassName</param>
		public RoleInfo(string roleName, int baseRoleName, string selector, int priority)
		{
			// The selector goes straight to the field; the other values go through their setters,
			// which store them unchanged.
			RoleName = roleName;
			BaseRoleName = baseRoleName;
			this.selector = selector;
			Priority = priority;
		}

		/// <summary>
		/// The name of a role (i.e., Control, Button, Hover)
		/// </summary>
		public string RoleName
		{
			get { return this.roleName; }
			set { this.roleName = value; }
		}

		/// <summary>
		/// This _should_ be the name, but to avoid an O(n) where n is the number of role roles in a style setoe, we use an index
		/// </summary>
		public int BaseRoleName
		{
			get { return this.baseRoleName; }
			set { this.baseRoleName = value; }
		}

		/// <summary>
		/// Unused, but may be needed to sort role info by some desired priority that is not represented by the its sequence position in the role arrar
		/// </summary>
		public int Priority
		{
			get { return this.priority; }
			set { this.priority = value; }
		}

		/// <summary>
		/// The selector as written, all selectors are described under the style set path
		/// </summary>
		public string Selector
		{
			get { return this.selector; }
			set { this.selector = value; }
		}

		/// <summary>
		/// Unused, but allows for an app style to be unsupported by any control for any reason (i.e. designers opted to not include Dropdown)
		/// </summary>
		public bool Supported
		{
			get { return this.supported; }
			set { this.supported = value; }
		}

		/// <summary>
		/// An internal property allowing an app style to know where it lives in the catalog eventually to avoid an O(n) if a secondary lookup is desired.
		/// </summary>
		public int Index
		{
			get { return this._index; }
			set { this._index = value; }
		}

		/// <summary>
		/// Creates a copy of the RoleInfo item.
		/// </summary>
		/// <returns>The cloned item.</returns>
		public RoleInfo Clone()
		{
			// Index is not copied, so the clone starts at -1.
			RoleInfo result = new RoleInfo(this.RoleName, this.BaseRoleName, this.Selector, this.Priority);
			result.Supported = this.Supported;
			return result;
		}
	}
}
