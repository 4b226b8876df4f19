using System;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.ComponentModel;
using Infragistics.WebUI.UltraWebGrid;
using Infragistics.WebUI.Shared;
using System.Drawing.Design;

namespace Infragistics.WebUI.WebCombo
{
	/// <summary>
	/// Properties of the layout of the dropdown grid.
	/// </summary>
	public class DropDownLayout
	{
		/// <summary>
		/// Every style property below names this designer editor through a type string, so the
		/// design assembly is loaded only when the designer asks for the editor and never at run
		/// time.
		/// </summary>
		private const string StyleEditorTypeName = "Infragistics.WebUI.Design.StyleEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";

		/// <summary>
		/// Every property of this class reads and writes through this object, so the class keeps no
		/// state of its own. Nothing here checks it for null, so the owner must always pass one in.
		/// </summary>
		RenderProps rp;
		internal DropDownLayout(RenderProps rp)
		{
			this.rp = rp;
		}

		/// <summary>
		/// Gets/Sets the width of the dropdown grid.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_DropDownWidth")]
		[LocalizedCategory("LC_Appearance")]
		[NotifyParentProperty(true)]
		[DefaultValue(typeof(Unit),"325px")]
		public Unit DropdownWidth
		{
			// The dropdown width and height are kept on the render properties themselves, while
			// every other setting goes straight to the inner grid's DisplayLayout.
			get { return rp.DropdownWidth; }
			set { rp.DropdownWidth = value; }
		}

		/// <summary>
		/// Gets/Sets the height of the dropdown grid.
		/// </summary>		
		[LocalizedDescription("LD_DropDownLayout_P_DropDownHeight")]
		[LocalizedCategory("LC_Appearance")]
		[NotifyParentProperty(true)]
		[DefaultValue(typeof(Unit),"130px")]
		public Unit DropdownHeight
		{
			get { return rp.DropdownHeight; }
			set { rp.DropdownHeight = value; }
		}

		/// <summary>
		/// Gets/Sets the user ability to resize columns.
		/// </summary>		
		[LocalizedDescription("LD_DropDownLayout_P_AllowColSizing")]
		[LocalizedCategory("LC_Behavior")]
		[NotifyParentProperty(true)]
		[DefaultValue(AllowSizing.Fixed)]
		public AllowSizing AllowColSizing
		{
			// This returns the same grid value as the DisplayLayout property the designer would
			// change, so reading it reflects whatever was set there, including from this class.
			get { return rp.grid.DisplayLayout.AllowColSizingDefault; }
			set { rp.grid.DisplayLayout.AllowColSizingDefault = value; }
		}

		/// <summary>
		/// Gets/Sets the user ability to resize rows.
		/// </summary>		
		[LocalizedDescription("LD_DropDownLayout_P_AllowRowSizing")]
		[LocalizedCategory("LC_Behavior")]
		[NotifyParentProperty(true)]
		[DefaultValue(AllowSizing.Fixed)]
		public AllowSizing AllowRowSizing
		{
			// AllowRowSizing and RowSizing both map to RowSizingDefault, so setting either one
			// replaces the other's value.
			get { return rp.grid.DisplayLayout.RowSizingDefault; }
			set { rp.grid.DisplayLayout.RowSizingDefault = value; }
		}

		/// <summary>
		/// Gets/Sets the user ability to sort the Band.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_AllowSorting")]
		[LocalizedCategory("LC_Behavior")]
		[NotifyParentProperty(true)]
		[DefaultValue(AllowSorting.Yes)]
		public AllowSorting AllowSorting
		{
			get { return rp.grid.DisplayLayout.AllowSortingDefault; }
			set { rp.grid.DisplayLayout.AllowSortingDefault = value; }
		}

		/// <summary>
		/// Gets/Sets whether columns will be generated automatically.
		/// </summary>		
		[LocalizedDescription("LD_DropDownLayout_P_AutoGenerateColumns")]
		[LocalizedCategory("LC_Behavior")]
		[NotifyParentProperty(true)]
		[DefaultValue(true)]
		public bool AutoGenerateColumns
		{
			get { return rp.grid.DisplayLayout.AutoGenerateColumns; }
			set { rp.grid.DisplayLayout.AutoGenerateColumns = value; }
		}

		/// <summary>
		/// Gets/Sets how clicking on a header behaves.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_HeaderClickAction")]
		[LocalizedCategory("LC_Behavior")]
		[NotifyParentProperty(true)]
		[DefaultValue(HeaderClickAction.Select)]
		public HeaderClickAction HeaderClickAction
		{
			get { return rp.grid.DisplayLayout.HeaderClickActionDefault; }
			set { rp.grid.DisplayLayout.HeaderClickActionDefault = value; }
		}

		/// <summary>
		/// Value indicating whether the borders of adjacent elements will collapse into one border.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_BorderCollapse")]
		[LocalizedCategory("LC_Appearance")]
		[NotifyParentProperty(true)]
		[DefaultValue(BorderCollapse.Collapse)]
		public BorderCollapse BorderCollapse
		{
			get { return rp.grid.DisplayLayout.BorderCollapseDefault; }
			set { rp.grid.DisplayLayout.BorderCollapseDefault = value; }
		}

		/// <summary>
		/// The cell padding defines the space between a cell's border and the contents within it.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_CellPadding")]
		[LocalizedCategory("LC_Appearance")]
		[NotifyParentProperty(true)]
		[DefaultValue(0)]
		public int CellPadding
		{
			get { return rp.grid.DisplayLayout.CellPaddingDefault; }
			set { rp.grid.DisplayLayout.CellPaddingDefault = value; }
		}

		/// <summary>
		/// The cell spacing defines the spacing between adjacent cells.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_CellSpacing")]
		[LocalizedCategory("LC_Appearance")]
		[NotifyParentProperty(true)]
		[DefaultValue(0)]
		public int CellSpacing
		{
			get { return rp.grid.DisplayLayout.CellSpacingDefault; }
			set { rp.grid.DisplayLayout.CellSpacingDefault = value; }
		}

		/// <summary>
		/// Gets/Sets whether column footers are visible.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_ColFootersVisible")]
		[LocalizedCategory("LC_Appearance")]
		[NotifyParentProperty(true)]
		[DefaultValue(typeof(ShowMarginInfo), "No")]
		public ShowMarginInfo ColFootersVisible
		{
			get { return rp.grid.DisplayLayout.ColFootersVisibleDefault; }
			set { rp.grid.DisplayLayout.ColFootersVisibleDefault = value; }
		}

		/// <summary>
		/// Gets/Sets whether column headers are visible.
		/// </summary>		
		[LocalizedDescription("LD_DropDownLayout_P_ColHeadersVisible")]
		[LocalizedCategory("LC_Appearance")]
		[NotifyParentProperty(true)]
		[DefaultValue(typeof(ShowMarginInfo), "Yes")]
		public ShowMarginInfo ColHeadersVisible
		{
			get { return rp.grid.DisplayLayout.ColHeadersVisibleDefault; }
			set { rp.grid.DisplayLayout.ColHeadersVisibleDefault = value; }
		}

		/// <summary>
		/// Gets/Sets the default width of the column.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_ColWidthDefault")]
		[LocalizedCategory("LC_Appearance")]
		[NotifyParentProperty(true)]
		[DefaultValue(typeof(Unit),"100px")]
		public Unit ColWidthDefault
		{
			get { return rp.grid.DisplayLayout.ColWidthDefault; }
			set { rp.grid.DisplayLayout.ColWidthDefault = value; }
		}
		
		/// <summary>
		/// Contains the properties for the style to be used for the column footers.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_FooterStyle")]
		[LocalizedCategory("LC_Styles")]
		[NotifyParentProperty(true)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Editor(StyleEditorTypeName, typeof(UITypeEditor))]
		public GridItemStyle FooterStyle
		{
			// Style properties have no setter. Callers change the grid's style object in place,
			// and InnerProperty persistence writes it out as a nested tag.
			get { return rp.grid.DisplayLayout.FooterStyleDefault; }
		}

		/// <summary>
		/// Contains the properties for the frame of the UltraWebGrid.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_FrameStyle")]
		[LocalizedCategory("LC_Styles")]
		[NotifyParentProperty(true)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Editor(StyleEditorTypeName, typeof(UITypeEditor))]
		[TypeConverter(typeof(ExpandableObjectConverter))]
		public GridItemStyle FrameStyle
		{
			get { return rp.grid.DisplayLayout.FrameStyle; }
		}

		/// <summary>
		/// Gets/Sets style of the lines to use in the grid.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_GridLines")]
		[LocalizedCategory("LC_Appearance")]
		[NotifyParentProperty(true)]
		[DefaultValue(typeof(UltraGridLines), "Both")]
		public UltraGridLines GridLines
		{
			get { return rp.grid.DisplayLayout.GridLinesDefault; }
			set { rp.grid.DisplayLayout.GridLinesDefault = value; }
		}

		/// <summary>
		/// Gets/Sets the properties to be used for column headers.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_HeaderStyle")]
		[LocalizedCategory("LC_Styles")]
		[NotifyParentProperty(true)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Editor(StyleEditorTypeName, typeof(UITypeEditor))]
		public GridItemStyle HeaderStyle
		{
			get { return rp.grid.DisplayLayout.HeaderStyleDefault; }
		}

        /// <summary>
        /// Contains the URLs for the images that are used on the UltraWebGrid
        /// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_ImageUrls")]
		[LocalizedCategory("LC_Appearance")]
		[NotifyParentProperty(true)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Browsable(false)]
		public ImageUrls ImageUrls
		{
			// This is hidden from the property grid but still persisted, so markup that sets
			// ImageUrls keeps working while Images is the one shown to designers.
			get { return rp.grid.DisplayLayout.ImageUrls; }
			set { rp.grid.DisplayLayout.ImageUrls = value; }
		}

        /// <summary>
        /// Contains the URLs for the images that are used on the UltraWebGrid
        /// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_ImageUrls")]
		[LocalizedCategory("LC_Appearance")]
		[NotifyParentProperty(true)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ImageUrlsEx Images
		{
			get { return rp.grid.DisplayLayout.Images; }
			set { rp.grid.DisplayLayout.Images = value; }
		}

		/// <summary>
		/// Gets/Sets URL to a file which defines javaScript function(s) to be used. 
		/// If mixed case is not respected, specify a relative filename instead of a UNC name.
		/// </summary>	
		[LocalizedDescription("LD_UltraGridLayout_P_JavaScriptFileName")]
		[LocalizedCategory("LC_Behavior")]
		[NotifyParentProperty(true)]
        [DefaultValue(null)]
		[Editor("System.Web.UI.Design.UrlEditor, System.Design", typeof(UITypeEditor))]
		public string JavaScriptFileName
		{
			get { return rp.grid.DisplayLayout.JavaScriptFileName; }
			set { rp.grid.DisplayLayout.JavaScriptFileName = value; }
		}

		/// <summary>
		/// Gets/Sets the properties for the paging.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_Pager")]
		[LocalizedCategory("LC_Appearance")]
		[NotifyParentProperty(true)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public UltraWebGrid.Pager Pager
		{
			// This returns the grid's own pager object rather than a copy, so changes made through
			// it take effect on the grid directly.
			get { return rp.grid.DisplayLayout.Pager; }
		}

		/// <summary>
		/// Gets/Sets how many rows to display in combo dropdown list.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_RowsRange")]
		[LocalizedCategory("LC_Behavior")]
		[NotifyParentProperty(true)]
		[DefaultValue(50)]
		public int RowsRange
		{
			// The grid keeps the declared default of 50 rows. Nothing in this class checks the
			// range.
			get { return rp.grid.DisplayLayout.RowsRange; }
			set { rp.grid.DisplayLayout.RowsRange = value; }
		}

		/// <summary>
		/// Contains the properties for rows that have an alternating style.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_RowAlternateStyle")]
		[LocalizedCategory("LC_Styles")]
		[NotifyParentProperty(true)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Editor(StyleEditorTypeName, typeof(UITypeEditor))]
		public GridItemStyle RowAlternateStyle
		{
			get { return rp.grid.DisplayLayout.RowAlternateStyleDefault; }
		}

		/// <summary>
		/// Gets/Sets whether rows are displayed with alternating style.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_RowAlternateStyling")]
		[DefaultValue(DefaultableBoolean.True)]
		[NotifyParentProperty(true)]
		public DefaultableBoolean RowAlternateStyling
		{
			get { return rp.grid.DisplayLayout.RowAlternateStylingDefault; }
			set { rp.grid.DisplayLayout.RowAlternateStylingDefault = value; }
		}

		/// <summary>
		/// Gets/Sets the initial height of the row.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_RowHeightDefault")]
		[LocalizedCategory("LC_Appearance")]
		[NotifyParentProperty(true)]
		[DefaultValue(typeof(Unit),"")]
		public Unit RowHeightDefault
		{
			// An empty Unit default leaves the row height to the grid.
			get { return rp.grid.DisplayLayout.RowHeightDefault; }
			set { rp.grid.DisplayLayout.RowHeightDefault = value; }
		}

		/// <summary>
		/// Gets/Sets whether row selectors are visible.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_RowSelectors")]
		[LocalizedCategory("LC_Appearance")]
		[NotifyParentProperty(true)]
		[DefaultValue(RowSelectors.Yes)]
		public RowSelectors RowSelectors
		{
			get { return rp.grid.DisplayLayout.RowSelectorsDefault; }
			set { rp.grid.DisplayLayout.RowSelectorsDefault = value; }
		}

		/// <summary>
		/// Contains the properties for row selectors.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_RowSelectorStyle")]
		[LocalizedCategory("LC_Styles")]
		[NotifyParentProperty(true)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Editor(StyleEditorTypeName, typeof(UITypeEditor))]
		public GridItemStyle RowSelectorStyle
		{
			get { return rp.grid.DisplayLayout.RowSelectorStyleDefault; }
		}

		/// <summary>
		/// Gets/Sets the user ability to resize rows at design time or at run-time.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_RowSizing")]
		[LocalizedCategory("LC_Appearance")]
		[NotifyParentProperty(true)]
		[DefaultValue(AllowSizing.Fixed)]
		public AllowSizing RowSizing
		{
			get { return rp.grid.DisplayLayout.RowSizingDefault; }
			set { rp.grid.DisplayLayout.RowSizingDefault = value; }
		}

		/// <summary>
		/// Contains the properties for rows.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_RowStyle")]
		[LocalizedCategory("LC_Styles")]
		[NotifyParentProperty(true)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Editor(StyleEditorTypeName, typeof(UITypeEditor))]
		public GridItemStyle RowStyle
		{
			get { return rp.grid.DisplayLayout.RowStyleDefault; }
		}

		/// <summary>
		/// Contains the properties for selected rows.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_SelectedRowStyle")]
		[LocalizedCategory("LC_Styles")]
		[NotifyParentProperty(true)]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Editor(StyleEditorTypeName, typeof(UITypeEditor))]
		public GridItemStyle SelectedRowStyle
		{
			get { return rp.grid.DisplayLayout.SelectedRowStyleDefault; }
		}

        /// <summary>
        /// Gets/Sets a boolean of whether the UltraWebGrid is Section508 compliant.
        /// </summary>
        [LocalizedDescription("LD_DropDownLayout_P_Section508Compliant")]
		[LocalizedCategory("LC_Behavior")]
		[NotifyParentProperty(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [PersistenceMode(PersistenceMode.Attribute)]
        [DefaultValue(false)]
        public bool Section508Compliant
        {
            get { return rp.grid.DisplayLayout.Section508Compliant; }
            set { rp.grid.DisplayLayout.Section508Compliant = value; }
        }

		/// <summary>
		/// Gets/Sets the stationary left and right region widths.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_StationaryMargins")]
		[LocalizedCategory("LC_Appearance")]
		[NotifyParentProperty(true)]
		[DefaultValue(StationaryMargins.No)]
		public StationaryMargins StationaryMargins
		{
			get { return rp.grid.DisplayLayout.StationaryMargins; }
			set { rp.grid.DisplayLayout.StationaryMargins = value; }
		}

		/// <summary>
		/// Gets/Sets whether the columns width's are dynamically adjustable.  If they are not resizeable,
		/// the columns will be generated with percentages and adjusted using a client side script.
		/// </summary>
		[LocalizedDescription("LD_DropDownLayout_P_TableLayout")]
		[LocalizedCategory("LC_Appearance")]
		[NotifyParentProperty(true)]
		[DefaultValue(TableLayout.Auto)]
		public TableLayout TableLayout
		{
			get { return rp.grid.DisplayLayout.TableLayout; }
			set { rp.grid.DisplayLayout.TableLayout = value; }
		}

		/// <summary>
		/// Overrides the System.Object retrieving the string representation of an object.
		/// </summary>
		/// <returns>The string representation of the object.</returns>
		public override string ToString() { return ""; }

		/// <summary>
		/// Gets/Sets the version of the grid being used.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
		public string Version
		{
			get { return rp.Version; }
			set { rp.Version = value; }
		}
		[DefaultValue(null),NotifyParentProperty(true)]
		public string BaseTableName
		{
			get { return rp.BaseTableName; }
			set { rp.BaseTableName = value; }
		}
		/// <summary>
		/// Default sort-wise case sensitivity.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(DefaultableBoolean.False)]
		public DefaultableBoolean SortCaseSensitiveDefault
		{
			get { return rp.grid.DisplayLayout.SortCaseSensitiveDefault; }
			set { rp.grid.DisplayLayout.SortCaseSensitiveDefault = value; }
		}
        /// <summary>
        /// Gets/Sets whether the dropdown is loaded on demand.
        /// </summary>
		[NotifyParentProperty(true), DefaultValue(ComboLoadOnDemandType.Synchronous)]
		public ComboLoadOnDemandType XmlLoadOnDemandType
		{
			get
			{
				// Only NotSet maps back to Synchronous, and every other grid mode reads as
				// Accumulative. So a grid mode other than these two is still reported as
				// Accumulative even though this class never sets it.
				return UltraWebGrid.XmlLoadOnDemandType.NotSet
					== rp.grid.DisplayLayout.XmlLoadOnDemandType ? ComboLoadOnDemandType.Synchronous : ComboLoadOnDemandType.Accumulative;
			}
			set
			{
				// Any value other than Accumulative clears the grid mode to NotSet, so Synchronous
				// and any future enum member behave the same.
				if ( ComboLoadOnDemandType.Accumulative == value )
					rp.grid.DisplayLayout.XmlLoadOnDemandType = UltraWebGrid.XmlLoadOnDemandType.Accumulative;
				else rp.grid.DisplayLayout.XmlLoadOnDemandType = UltraWebGrid.XmlLoadOnDemandType.NotSet;
			}
		}
	}
}
