/*
 * Holds a grid's layout settings: scalar defaults read from view state with a fallback value,
 * seven style objects made at construction, and image URLs and a pager made on first use. Each
 * scalar that has a default reads through Get, so an unset key gives that default and only changed
 * values take view state. The styles, images and pager are tracked, saved and loaded with the
 * layout's own state in one array whose slots keep a fixed order, and the layout saves null when
 * nothing changed. Image settings are linked to the grid so their URLs can be resolved against its
 * page.
 */
using System;
using System.Web.UI;
using System.Web.UI.WebControls;

using Infragistics.WebUI.Shared;

namespace Infragistics.WebUI.UltraWebGrid
{
	/// <summary>
	/// The layout of a grid: the defaults of its columns and rows, its styles, images and pager.
	/// The settings are kept in the layout's view state; one left unset reads as its default.
	/// </summary>
	public class UltraGridLayout : WebComponentBase
	{
		/// <summary>
		/// The owning grid, set once by the constructor and handed to every image settings object
		/// the layout receives.
		/// </summary>
		private readonly UltraWebGrid grid;
		/// <summary>
		/// Both are created on first read through their setters, so a new object is wired and
		/// tracked like an assigned one.
		/// </summary>
		private ImageUrls imageUrls;
		private Pager pager;

		/// <summary>
		/// The frame style, then the default styles of footers, headers, alternate rows, row
		/// selectors, rows and selected rows.
		/// </summary>
		private readonly GridItemStyle[] styles = new GridItemStyle[7];

		internal UltraGridLayout(UltraWebGrid grid)
		{
			this.grid = grid;
			for (int i = 0; i < this.styles.Length; i++)
				this.styles[i] = new GridItemStyle();
		}

		/// <summary>
		/// Returns defaultValue when the key is unset and otherwise unboxes the stored value, which
		/// must therefore be exactly of type T; RowsRange unset gives 50, and after RowsRange = 20
		/// it gives 20.
		/// </summary>
		private T Get<T>(string name, T defaultValue)
		{
			object value = this.ViewState[name];
			return value == null ? defaultValue : (T)value;
		}

		public AllowSizing AllowColSizingDefault
		{
			get { return this.Get("AllowColSizingDefault", AllowSizing.Fixed); }
			set { this.ViewState["AllowColSizingDefault"] = value; }
		}

		public AllowSizing RowSizingDefault
		{
			get { return this.Get("RowSizingDefault", AllowSizing.Fixed); }
			set { this.ViewState["RowSizingDefault"] = value; }
		}

		public AllowSorting AllowSortingDefault
		{
			get { return this.Get("AllowSortingDefault", AllowSorting.Yes); }
			set { this.ViewState["AllowSortingDefault"] = value; }
		}

		public bool AutoGenerateColumns
		{
			get { return this.Get("AutoGenerateColumns", true); }
			set { this.ViewState["AutoGenerateColumns"] = value; }
		}

		public HeaderClickAction HeaderClickActionDefault
		{
			get { return this.Get("HeaderClickActionDefault", HeaderClickAction.Select); }
			set { this.ViewState["HeaderClickActionDefault"] = value; }
		}

		public BorderCollapse BorderCollapseDefault
		{
			get { return this.Get("BorderCollapseDefault", BorderCollapse.Collapse); }
			set { this.ViewState["BorderCollapseDefault"] = value; }
		}

		public int CellPaddingDefault
		{
			get { return this.Get("CellPaddingDefault", 0); }
			set { this.ViewState["CellPaddingDefault"] = value; }
		}

		public int CellSpacingDefault
		{
			get { return this.Get("CellSpacingDefault", 0); }
			set { this.ViewState["CellSpacingDefault"] = value; }
		}

		public ShowMarginInfo ColFootersVisibleDefault
		{
			get { return this.Get("ColFootersVisibleDefault", ShowMarginInfo.No); }
			set { this.ViewState["ColFootersVisibleDefault"] = value; }
		}

		public ShowMarginInfo ColHeadersVisibleDefault
		{
			get { return this.Get("ColHeadersVisibleDefault", ShowMarginInfo.Yes); }
			set { this.ViewState["ColHeadersVisibleDefault"] = value; }
		}

		public Unit ColWidthDefault
		{
			get { return this.Get("ColWidthDefault", Unit.Pixel(100)); }
			set { this.ViewState["ColWidthDefault"] = value; }
		}

		public UltraGridLines GridLinesDefault
		{
			get { return this.Get("GridLinesDefault", UltraGridLines.Both); }
			set { this.ViewState["GridLinesDefault"] = value; }
		}

		public string JavaScriptFileName
		{
			// Unlike the other settings, this one has no default and reads as null when unset.
			get { return (string)this.ViewState["JavaScriptFileName"]; }
			set { this.ViewState["JavaScriptFileName"] = value; }
		}

		/// <summary>
		/// How many rows are loaded at a time.
		/// </summary>
		public int RowsRange
		{
			get { return this.Get("RowsRange", 50); }
			set { this.ViewState["RowsRange"] = value; }
		}

		public DefaultableBoolean RowAlternateStylingDefault
		{
			get { return this.Get("RowAlternateStylingDefault", DefaultableBoolean.True); }
			set { this.ViewState["RowAlternateStylingDefault"] = value; }
		}

		public Unit RowHeightDefault
		{
			// Unit.Empty as the default means that no row height is set.
			get { return this.Get("RowHeightDefault", Unit.Empty); }
			set { this.ViewState["RowHeightDefault"] = value; }
		}

		public RowSelectors RowSelectorsDefault
		{
			get { return this.Get("RowSelectorsDefault", RowSelectors.Yes); }
			set { this.ViewState["RowSelectorsDefault"] = value; }
		}

		public bool Section508Compliant
		{
			get { return this.Get("Section508Compliant", false); }
			set { this.ViewState["Section508Compliant"] = value; }
		}

		public StationaryMargins StationaryMargins
		{
			get { return this.Get("StationaryMargins", StationaryMargins.No); }
			set { this.ViewState["StationaryMargins"] = value; }
		}

		public TableLayout TableLayout
		{
			get { return this.Get("TableLayout", TableLayout.Auto); }
			set { this.ViewState["TableLayout"] = value; }
		}

		public DefaultableBoolean SortCaseSensitiveDefault
		{
			get { return this.Get("SortCaseSensitiveDefault", DefaultableBoolean.False); }
			set { this.ViewState["SortCaseSensitiveDefault"] = value; }
		}

		public XmlLoadOnDemandType XmlLoadOnDemandType
		{
			get { return this.Get("XmlLoadOnDemandType", XmlLoadOnDemandType.NotSet); }
			set { this.ViewState["XmlLoadOnDemandType"] = value; }
		}

		/// <summary>
		/// Each style is a fixed slot of the styles array; SaveViewState and LoadViewState rely on
		/// this order, so reordering it makes earlier saved state load into the wrong styles.
		/// </summary>
		public GridItemStyle FrameStyle { get { return this.styles[0]; } }
		public GridItemStyle FooterStyleDefault { get { return this.styles[1]; } }
		public GridItemStyle HeaderStyleDefault { get { return this.styles[2]; } }
		public GridItemStyle RowAlternateStyleDefault { get { return this.styles[3]; } }
		public GridItemStyle RowSelectorStyleDefault { get { return this.styles[4]; } }
		public GridItemStyle RowStyleDefault { get { return this.styles[5]; } }
		public GridItemStyle SelectedRowStyleDefault { get { return this.styles[6]; } }

		/// <summary>
		/// The grid's image URLs. Their settings are those of <see cref="Images"/>.
		/// </summary>
		public ImageUrls ImageUrls
		{
			get
			{
				// Assigned through the setter so that the new object is linked to the grid and, if
				// the layout is already tracking, tracked as well.
				if (this.imageUrls == null)
					this.ImageUrls = new ImageUrls();
				return this.imageUrls;
			}
			set
			{
				this.imageUrls = value;
				// The value must not be null, since it is dereferenced here.
				value.grid = this.grid;
				// An object set after tracking began starts tracking now, so its later changes are
				// saved.
				if (this.IsTrackingViewState)
					((IStateManager)value).TrackViewState();
			}
		}

		/// <summary>
		/// The grid's image settings, which <see cref="ImageUrls"/> reads and writes.
		/// </summary>
		public ImageUrlsEx Images
		{
			// Reading or writing Images first creates ImageUrls if it does not exist yet.
			get { return this.ImageUrls.innerImpl; }
			set
			{
				this.ImageUrls.innerImpl = value;
				// Links the new settings to this grid, which ImageUrlsEx.LocalImgPath needs for
				// resource URLs and URL resolution.
				value.grid = this.grid;
				if (this.IsTrackingViewState)
					((IStateManager)value).TrackViewState();
			}
		}

		/// <summary>
		/// The paging settings. A control that shows the grid may put a pager of its own here.
		/// </summary>
		public Pager Pager
		{
			get
			{
				if (this.pager == null)
					this.Pager = new Pager();
				return this.pager;
			}
			set
			{
				// Unlike the image settings, the pager is not linked to the grid.
				this.pager = value;
				if (this.IsTrackingViewState)
					((IStateManager)value).TrackViewState();
			}
		}

		protected override void TrackViewState()
		{
			base.TrackViewState();
			// Reading ImageUrls and Pager here creates them if needed, so both exist and are
			// tracked before any later change.
			foreach (IStateManager style in this.styles)
				style.TrackViewState();
			((IStateManager)this.ImageUrls).TrackViewState();
			((IStateManager)this.Pager).TrackViewState();
		}

		/// <summary>
		/// Saves the settings, the styles, the images and the pager in one array; null when none
		/// has changed.
		/// </summary>
		protected override object SaveViewState()
		{
			// Ten slots for seven styles: slot 0 holds the layout's own state, slots 1 to 7 the
			// styles, slot 8 the image URLs and slot 9 the pager.
			object[] state = new object[this.styles.Length + 3];
			state[0] = base.SaveViewState();
			for (int i = 0; i < this.styles.Length; i++)
				state[i + 1] = ((IStateManager)this.styles[i]).SaveViewState();
			state[this.styles.Length + 1] = ((IStateManager)this.ImageUrls).SaveViewState();
			state[this.styles.Length + 2] = ((IStateManager)this.Pager).SaveViewState();
			// When every slot is null nothing has changed, and returning null adds nothing to view
			// state.
			return Array.TrueForAll(state, delegate(object item) { return item == null; }) ? null : state;
		}

		protected override void LoadViewState(object savedState)
		{
			object[] state = savedState as object[];
			// Null or anything that is not an array leaves every setting at its current value.
			if (state == null)
				return;
			base.LoadViewState(state[0]);
			// Slots are read in the order SaveViewState wrote them; the image URLs and the pager
			// are created if needed to receive their state.
			for (int i = 0; i < this.styles.Length; i++)
				((IStateManager)this.styles[i]).LoadViewState(state[i + 1]);
			((IStateManager)this.ImageUrls).LoadViewState(state[this.styles.Length + 1]);
			((IStateManager)this.Pager).LoadViewState(state[this.styles.Length + 2]);
		}
	}
}
