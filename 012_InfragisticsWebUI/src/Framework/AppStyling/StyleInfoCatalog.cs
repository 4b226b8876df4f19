using System;
using System.Globalization;

namespace Infragistics.Web.UI.Framework.AppStyling
{
	public sealed class StyleInfoCatalog
	{
		// These are logical roles that all products will support
		public enum SharedRoles : int
		{
			Control = 0,			// Container control that contains the style set name
			Item = 1,				// Container for each item (i.e. ChipContainer, EditorBox, or each Tab Handle that can be restyled)
			ButtonNormal = 2,		// Button container for each button so that it does not conflict with the Button class
			ButtonHover = 3,		// Button container hover state for each button so that it does not conflict with the Button class
			ButtonPressed = 4,		// Button container pressed state for each button so that it does not conflict with the Button class
			ButtonDisabled = 5,		// Button container disabled state for each button so that it does not conflict with the Button class
			HoverState = 6,			// Used for hover state of a chip or a tab, or... etc
			SelectedState = 7,		// Used for selected state of a chip or tab or...
			DisabledState = 8,		// Disabled chips or tabs for example
			Header = 9,				// Header area (i.e. the part where the date is displayed for Calendar and for the calendar's title/footer)
			Footer = 10,			// A footer or container for buttons in the footer area
			EditWithButtons = 11,	// The wrapper for the combo when buttons are displayed
			EditField = 12,			// The Edit Field element of the combo when buttons are displayed
			EditInContainer = 13,	// The wrapper for the combo when no buttons are displayed
			AlternateItem = 14,      // single alternate item style used for multiple styles
			DropDown = 15,			// Dropdown can be restyled for various things (borders mostly as the div only will show when dropped)
			EditSelected = 16		// Edit field when in focus
		}

		// The roles of the grid, the tree and the slider, and the shared role each takes as its base
		// role, by position (-1: none).
		public enum DataGridRoles : int
		{
			Control = 0,			// the grid's frame
			HeaderCaption = 1,		// a column's caption
			Row = 2,
			AltRow = 3,				// every other row
			RowSelector = 4,		// the cell in front of each row
			Pager = 5,				// the row of page numbers
			CurrentPage = 6			// the number of the page shown
		}

		public enum DataTreeRoles : int
		{
			Control = 0,
			Node = 1				// a node's text
		}

		public enum SliderRoles : int
		{
			Control = 0,
			Track = 1,				// the bar the thumb moves along
			Thumb = 2,
			Button = 3				// the minus and plus buttons
		}

		private static readonly int[] DataGridBaseRoles = { (int)SharedRoles.Control, (int)SharedRoles.Header, (int)SharedRoles.Item,
			(int)SharedRoles.AlternateItem, -1, (int)SharedRoles.Footer, (int)SharedRoles.SelectedState };
		private static readonly int[] DataTreeBaseRoles = { (int)SharedRoles.Control, (int)SharedRoles.Item };
		private static readonly int[] SliderBaseRoles = { (int)SharedRoles.Control, -1, -1, (int)SharedRoles.ButtonNormal };

		// Name space for style info names -- this is the pattern that could be used to enumerate all style infos in other tools
		public const string Shared_Control = "Control";
		public const string Shared_Button = "Button";
		public const string Shared_ButtonHover = "ButtonHover";
		public const string Shared_ButtonPressed = "ButtonPressed";
		public const string Shared_ButtonDisabled = "ButtonDisabled";
		public const string Shared_Hover = "Hover";
		public const string Shared_Selected = "Selected";
		public const string Shared_Disabled = "Disabled";
		public const string Shared_Header = "Header";
		public const string Shared_Footer = "Footer";
		public const string Shared_Item = "Item";
		public const string Shared_Alt = "Alt";
		public const string Shared_DropDown = "DropDown";
		public const string Shared_EditWithButtons = "EditWithButtons";
		public const string Shared_Edit = "Edit";
		public const string Shared_EditInContainer = "EditInContainer";
		public const string Shared_EditSelected = "EditSelected";
		// This is the array that holds the style info items for this application
		private static AppStyleInfo[] catalog = new AppStyleInfo[11];
		public static string SelectorStyleSetNamePlaceHolder = "xxx";

		/// <summary>
		/// This creates a base class entry for the catalog
		/// </summary>
		/// <returns></returns>
		private static AppStyleInfo CreateSharedStyleInfo()
		{
			// Slot order must match the SharedRoles values, because callers index this array by
			// the enum value (e.g. SharedRoles.Hover = 6 reads roleInfo[6], "Hover").
			RoleInfo[] roleInfo =
				new RoleInfo[17];

			// A base role index of -1 means the role has no base role, so GetBaseRoleName returns
			// null for it.
			roleInfo[0] = new RoleInfo(Shared_Control, -1, null, 0);
			roleInfo[1] = new RoleInfo(Shared_Item, -1, null, 0);
			roleInfo[2] = new RoleInfo(Shared_Button, -1, null, 0);
			roleInfo[3] = new RoleInfo(Shared_ButtonHover, -1, null, 0);
			roleInfo[4] = new RoleInfo(Shared_ButtonPressed, -1, null, 0);
			roleInfo[5] = new RoleInfo(Shared_ButtonDisabled, -1, null, 0);
			roleInfo[6] = new RoleInfo(Shared_Hover, -1, null, 0);
			roleInfo[7] = new RoleInfo(Shared_Selected, -1, null, 0);
			roleInfo[8] = new RoleInfo(Shared_Disabled, -1, null, 0);
			roleInfo[9] = new RoleInfo(Shared_Header, -1, null, 0);
			roleInfo[10] = new RoleInfo(Shared_Footer, -1, null, 0);
			roleInfo[11] = new RoleInfo(Shared_EditWithButtons, -1, null, 0);
			roleInfo[12] = new RoleInfo(Shared_Edit, -1, null, 0);
			roleInfo[13] = new RoleInfo(Shared_EditInContainer, -1, null, 0);
			roleInfo[14] = new RoleInfo(Shared_Alt, -1, null, 0);
			roleInfo[15] = new RoleInfo(Shared_DropDown, -1, null, 0);
			roleInfo[16] = new RoleInfo(Shared_EditSelected, -1, null, 0);

			// Only the Shared entry is built here; its CSS file is ig_shared.css and its class
			// prefix is "ig_".
			return new AppStyleInfo("Shared", "ig_shared.css", "ig_", roleInfo);
		}

		/// <summary>
		/// A control's entry: a role for each name of its roles enum (whose values run from 0), with
		/// the shared role of the same position in baseRoles as its base role.
		/// </summary>
		private static AppStyleInfo CreateStyleInfo(string name, string cssFileName, string cssPrefix, Type roles, int[] baseRoles)
		{
			string[] roleNames = Enum.GetNames(roles);
			RoleInfo[] roleInfo = new RoleInfo[roleNames.Length];
			for (int i = 0; i < roleInfo.Length; i++)
				roleInfo[i] = new RoleInfo(roleNames[i], baseRoles[i], null, 0);
			return new AppStyleInfo(name, cssFileName, cssPrefix, roleInfo);
		}

		private StyleInfoCatalog()
		{
		}

		/// <summary>
		/// This method returns the string (i.e. class name) associated with a current index
		/// </summary>
		/// <param name="baseRoleIndex"></param>
		/// <returns></returns>
		public static string GetBaseRoleName(int baseRoleIndex)
		{
			// Makes sure the Shared entry exists before it is indexed; the lookup below would
			// throw on a null catalog[0].
			if ((catalog[0]) == null)
				StyleInfoCatalog.GetAppStyleInfo(0);

			if (baseRoleIndex == -1)
				return null;

			// No range check is made, so an index outside 0..16 throws IndexOutOfRangeException.
			return catalog[0].RoleInfo()[baseRoleIndex].RoleName;
		}


		/// <summary>
		/// This gets a style info item based on its index in the catalog.
		/// </summary>
		/// <param name="styleInfoIndex">the index or the enum of names</param>
		/// <returns>the item in the catalog specified by that index</returns>
		public static AppStyleInfo GetAppStyleInfo(StyleInfoNames styleInfoIndex)
		{
			return GetAppStyleInfo((int)styleInfoIndex);
		}

		/// <summary>
		/// This gets a style info item based on its index in the catalog.
		/// </summary>
		/// <param name="styleInfoIndex">the index or the enum of names</param>
		/// <returns>the item in the catalog specified by that index</returns>
		public static AppStyleInfo GetAppStyleInfo(int styleInfoIndex)
		{
			// The catalog has 11 slots, so any index outside 0..10 yields null instead of
			// throwing.
			if (styleInfoIndex >= 11 || styleInfoIndex < 0)
				return null;

			AppStyleInfo result = catalog[styleInfoIndex];
			if (result != null)
				return result;

			// Entries are built lazily and cached on first request. Only indexes 0 to 4 have a
			// builder, so every other index stays null.
			switch (styleInfoIndex)
			{
				case (int)StyleInfoNames.Shared:
					return catalog[styleInfoIndex] = StyleInfoCatalog.CreateSharedStyleInfo();
				case (int)StyleInfoNames.WebSpellChecker: // the spell checker dialog's sheet; its classes take the "igspell_" prefix
					return catalog[styleInfoIndex] = new AppStyleInfo("WebSpellChecker", "ig_spell.css", "igspell_", new RoleInfo[0]);
				case (int)StyleInfoNames.WebDataGrid:
					return catalog[styleInfoIndex] = CreateStyleInfo("WebDataGrid", "ig_dataGrid.css", "igg_", typeof(DataGridRoles), DataGridBaseRoles);
				case (int)StyleInfoNames.WebDataTree:
					return catalog[styleInfoIndex] = CreateStyleInfo("WebDataTree", "ig_dataTree.css", "igdt_", typeof(DataTreeRoles), DataTreeBaseRoles);
				case (int)StyleInfoNames.WebSlider:
					return catalog[styleInfoIndex] = CreateStyleInfo("WebSlider", "ig_slider.css", "igsli_", typeof(SliderRoles), SliderBaseRoles);
			}

			return null;
		}

		/// <summary>
		/// This gets an app style info item by name
		/// </summary>
		/// <param name="styleInfoName">the style info name to find</param>
		/// <returns>the style info item whose name matches or null if it can't be found</returns>
		public static AppStyleInfo GetAppStyleInfo(string styleInfoName)
		{
			// The scan stops at the first slot that cannot be built, so only the names of slots 0
			// to 4 can ever be found.
			for (int i = 0; i < catalog.Length; ++i)
			{
				AppStyleInfo si = catalog[i];
				if (si == null)
					// Not created yet, so create it so that we can get its name
					si = GetAppStyleInfo(i);

				// A slot that cannot be built ends the whole search, so later slots are never
				// checked.
				if (si == null)
					return null;

				if (si.StyleInfoName == styleInfoName)
					return si;
			}

			return null;
		}

		/// <summary>
		/// This gets an app style info item by its file name
		/// </summary>
		/// <param name="fileName">the style info file name to find</param>
		/// <returns>the style info item whose file name matches or null if it can't be found</returns>
		public static AppStyleInfo GetAppStyleInfoFromFileName(string fileName)
		{
			// Same early stop as the name lookup. The comparison is ordinal and case-sensitive.
			for (int i = 0; i < catalog.Length; ++i)
			{
				AppStyleInfo result = catalog[i];
				if (result == null)
					// Not created yet, so create it so that we can get its name
					result = GetAppStyleInfo(i);

				if (result == null)
					return null;

				if (result.CssFileName == fileName)
					return result;
			}

			return null;
		}
	}
}
