using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Web;
using System.Web.UI;

namespace Infragistics.WebUI.UltraWebGrid
{
	/// <summary>
	/// ImageUrls handles the Images the grid uses.  There is a member of this class for each image
	/// the grid will ever show.  To set new images, assign their new "urls" to these members.
	/// In most cases you will want to set the ImageDirectory and not worry about it.
	/// </summary>
	public class ImageUrls : IStateManager
	{
		/// <summary>
		/// A null default lets the DefaultValue attribute on ImageDirectory treat an unset
		/// directory as unchanged, so the designer does not persist it.
		/// </summary>
		internal const string imageDirectoryDefault = null;

		/// <summary>
		/// These file names are the built-in fallbacks handed to LocalImgPath by the matching
		/// *Resolved properties. BlankImage, RowLabelBlankImage and GridCornerImage all share
		/// IMG_blankImage.
		/// </summary>
		internal const string IMG_blankImage = "ig_tblBlank.gif";
		internal const string IMG_fixedHeaderOffImage = "ig_tblFixedOff.gif";
		internal const string IMG_fixedHeaderOnImage = "ig_tblFixedOn.gif";
		internal const string IMG_groupByImage = "ig_tblGroupBy.gif";
		internal const string IMG_collapseImage = "ig_tblMinus.gif"; 
		internal const string IMG_newRowImage = "ig_tblNewrow.gif";
		internal const string IMG_groupDownArrow = "ig_tblPimgDn.gif"; 
		internal const string IMG_groupUpArrow = "ig_tblPimgUp.gif";
		internal const string IMG_expandImage = "ig_tblPlus.gif";
		internal const string IMG_sortAscending = "ig_tblSortAsc.gif";
		internal const string IMG_sortDescending = "ig_tblSortDesc.gif";
		internal const string IMG_currentRowImage = "ig_tblTri.gif";
        internal const string IMG_currentEditRowImage = "ig_tblTriEdit.gif";
		internal const string IMG_unGroupByImage = "ig_tblUnGroupBy.gif";
        internal const string IMG_filterImage = "ig_tblFilter.gif";
        internal const string IMG_filterAppliedImage = "ig_tblFilterApplied.gif";
		internal const string IMG_filterEqualsImage = "ig_tblFilterEquals.gif";

		/// <summary>
		/// Every per-image default is the empty string, matching the DefaultValue attributes below,
		/// so an image left empty counts as its default.
		/// </summary>
		internal const string blankImageDefault = "";
		internal const string fixedHeaderOffImageDefault = "";
		internal const string fixedHeaderOnImageDefault = "";
		internal const string groupByImageDefault = "";
		internal const string collapseImageDefault = "";
		internal const string newRowImageDefault = "";
		internal const string groupDownArrowDefault = "";
		internal const string groupUpArrowDefault = "";
		internal const string expandImageDefault = "";
		internal const string sortAscendingDefault = "";
		internal const string sortDescendingDefault = "";
		internal const string currentRowImageDefault = "";
		internal const string currentEditRowImageDefault = "";
		internal const string unGroupByImageDefault = "";
		/// <summary>
		/// This prefix ends in a dot, so appending a file name gives a dotted name such as
		/// "Infragistics.WebUI.UltraWebGrid.img.ig_tblPlus.gif".
		/// </summary>
		internal const string IMG_Path = "Infragistics.WebUI.UltraWebGrid.img.";
		internal const string filterAppliedImageDefault = "";
		internal const string filterImageDefault = "";
		internal const string filterEqualsImageDefault = "";

		/// <summary>
		/// All image settings, the directory and the view state live in this object. The
		/// constructor always creates it, so the wrappers below can dereference it without a null
		/// check.
		/// </summary>
		internal ImageUrlsEx innerImpl;

		/// <summary>
		/// The owning grid is stored on innerImpl, so this class and innerImpl always see the same
		/// grid.
		/// </summary>
		internal UltraWebGrid grid
		{
			get { return innerImpl.grid; }
			set { innerImpl.grid = value; }
		}
		#region public
		/// <summary>
		/// ImageUrls handles the Images the grid uses.  There is a member of this class for each image
		/// the grid will ever show.  To set new images, assign their new "urls" to these members.
		/// In most cases you will want to set the ImageDirectory and not worry about it.
		/// </summary>
		public ImageUrls()
		{
			// Created up front so every property and IStateManager call has a target, including on
			// an instance made by Clone.
			this.innerImpl = new ImageUrlsEx();
		}

		/// <summary>
		/// Renders the ImageUrls object as an empty string
		/// </summary>
		/// <returns></returns>
		public override string ToString()
		{
			// Always returns an empty string, whatever images are set.
			return "";
		}
		#endregion

		#region Properties

		#region ImageDirectory
		/// <summary>
		/// If you want to autmoatically set all images used in the grid at once, but don't
		/// want every single one to be disk intensive and show up, set this.  (Or move images
		/// to this directory.)  Unless you've changed the default images, this should automatically
		/// set the images that won't appear.
		/// </summary>
		[LocalizedDescription("LD_ImageUrls_P_ImageDirectory")]
		[DefaultValue(imageDirectoryDefault)]
		[NotifyParentProperty(true)]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
        [UrlProperty]
		public string ImageDirectory
		{
			// Only the directory is stored here. Combining it with each image happens in
			// innerImpl.LocalImgPath.
			get { return this.innerImpl.ImageDirectory; }
			set { this.innerImpl.ImageDirectory = value; }
		}
		#endregion // ImageDirectory

		#region CollapseImage
		/// <summary>
		/// The child image that tells the user to collapse the rows in the child.
		/// The child are always expanded at a parent level until one node is left.  In that
		/// case, the node has an image offering to collapse that level.
		/// </summary>
		[LocalizedDescription("LD_ImageUrls_P_CollapseImage")]
		[DefaultValue(collapseImageDefault)]
		[NotifyParentProperty(true)]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[UrlProperty]
        public string CollapseImage
		{
			// Each public image property stores just the raw value the user set. Rendering code
			// reads the matching *Resolved property instead, which also supplies the built-in file
			// name.
			get { return this.innerImpl.CollapseImage.Url; }
			set { this.innerImpl.CollapseImage.Url = value; }
		}
		#endregion // CollapseImage

		#region FilterAppliedImage
		/// <summary>
		/// Image that can be displayed on a header or footer to indicate that a filter has been applied.
		/// </summary>
		[LocalizedDescription("LD_ImageUrls_P_FilterAppliedImage")]
		[DefaultValue(filterAppliedImageDefault)]
		[NotifyParentProperty(true)]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[UrlProperty]
        public string FilterAppliedImage
		{
			get { return this.innerImpl.FilterAppliedImage.Url; }
			set { this.innerImpl.FilterAppliedImage.Url = value; }
		}

		/// <summary>
		/// Passes the stored value and IMG_filterAppliedImage to LocalImgPath. What comes back for
		/// an empty value is decided there.
		/// </summary>
		internal string FilterAppliedImageResolved
		{
			get { return LocalImgPath(FilterAppliedImage, IMG_filterAppliedImage); }
		}
		#endregion // FilterAppliedImage

		#region FilterImage
		/// <summary>
		/// Image that can be displayed on a header or footer to indicate that a filter has not been applied.
		/// </summary>
		[LocalizedDescription("LD_ImageUrls_P_FilterImage")]
		[DefaultValue(filterImageDefault)]
		[NotifyParentProperty(true)]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[UrlProperty]
        public string FilterImage
		{
			get { return this.innerImpl.FilterImage.Url; }
			set { this.innerImpl.FilterImage.Url = value; }
		}

		internal string FilterImageResolved
		{
			get { return LocalImgPath(FilterImage, IMG_filterImage); }
		}


		#endregion // FilterImage

		/// <summary>
		/// Single entry point for every *Resolved property. It hands the user value and the
		/// fallback file name to innerImpl unchanged.
		/// </summary>
		internal string LocalImgPath( string img, string defImg)
		{
			return this.innerImpl.LocalImgPath(img, defImg);
		}


		/// <summary>
		/// Same pattern as the other *Resolved properties: the stored CollapseImage value plus the
		/// IMG_collapseImage fallback.
		/// </summary>
		internal string CollapseImageResolved
		{
			get { return LocalImgPath( CollapseImage, IMG_collapseImage); }
		}
		/// <summary>
		/// Image that tells the user that there are child rows, not displayed, that the user can display
		/// by clicking on the icon.
		/// </summary>
		[LocalizedDescription("LD_ImageUrls_P_ExpandImage")]
		[DefaultValue(expandImageDefault)]
		[NotifyParentProperty(true)]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[UrlProperty]
        public string ExpandImage
		{
			get { return this.innerImpl.ExpandImage.Url; }
			set { this.innerImpl.ExpandImage.Url = value; }
		}

		internal string ExpandImageResolved
		{
			get { return LocalImgPath(ExpandImage, IMG_expandImage); }
		}

		/// <summary>
		/// Image that appears to show what row you are on.  Remember to enable RowSelectors
		/// when showing rowSelectors or the triangle never shows up!
		/// </summary>
		[LocalizedDescription("LD_ImageUrls_P_CurrentRowImage")]
		[DefaultValue(currentRowImageDefault)]
		[NotifyParentProperty(true)]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[UrlProperty]
        public string CurrentRowImage
		{
			get { return this.innerImpl.CurrentRowImage.Url; }
			set { this.innerImpl.CurrentRowImage.Url = value; }
		}

		internal string CurrentRowImageResolved
		{
			get { return LocalImgPath(CurrentRowImage, IMG_currentRowImage); }
		}

		/// <summary>
		/// Image used to show what row you are editing, after starting to edit a cell.  Remember
		/// to enable RowSelectors when you want to see these rowselector images.
		/// </summary>
		[LocalizedDescription("LD_ImageUrls_P_CurrentEditRowImage")]
		[DefaultValue(currentEditRowImageDefault)]
		[NotifyParentProperty(true)]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[UrlProperty]
        public string CurrentEditRowImage
		{
			get { return this.innerImpl.CurrentEditRowImage.Url; }
			set { this.innerImpl.CurrentEditRowImage.Url = value; }
		}

		internal string CurrentEditRowImageResolved
		{
			get { return LocalImgPath(CurrentEditRowImage, IMG_currentEditRowImage); }
		}

		/// <summary>
		/// Image used for adding a new row.  This is the image that shows up in the row selector
		/// in the "New Row" row (the last row in the grid) that allows the user to add a new row 
		/// by starting to edit it.
		/// </summary>
		[LocalizedDescription("LD_ImageUrls_P_NewRowImage")]
		[DefaultValue(newRowImageDefault)]
		[NotifyParentProperty(true)]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[UrlProperty]
        public string NewRowImage
		{
			get { return this.innerImpl.NewRowImage.Url; }
			set { this.innerImpl.NewRowImage.Url = value; }
		}

		internal string NewRowImageResolved
		{
			get { return LocalImgPath(NewRowImage, IMG_newRowImage); }
		}

		/// <summary>
		/// Not dragged and dropped image that tells the user that they can drag and drop the 
		/// current column header to group the grid by the column.
		/// </summary>
		[LocalizedDescription("LD_ImageUrls_P_GroupByImage")]
		[DefaultValue(groupByImageDefault)]
		[NotifyParentProperty(true)]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[UrlProperty]
        public string GroupByImage
		{
			get { return this.innerImpl.GroupByImage.Url; }
			set { this.innerImpl.GroupByImage.Url = value; }
		}

		internal string GroupByImageResolved
		{
			get { return LocalImgPath(GroupByImage, IMG_groupByImage); }
		}

		/// <summary>
		/// Dragged image that lets the user know that the column header being dragged will
		/// ungroup the rows (put them back in one level) when the header is dropped.  
		/// </summary>
		[LocalizedDescription("LD_ImageUrls_P_UnGroupByImage")]
		[DefaultValue(unGroupByImageDefault)]
		[NotifyParentProperty(true)]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[UrlProperty]
        public string UnGroupByImage
		{
			get { return this.innerImpl.UnGroupByImage.Url; }
			set { this.innerImpl.UnGroupByImage.Url = value; }
		}

		internal string UnGroupByImageResolved
		{
			get { return LocalImgPath(UnGroupByImage, IMG_unGroupByImage); }
		}

		/// <summary>
		/// Image used to show that a column has been sorted down (grouped) in the header.
		/// </summary>
		[LocalizedDescription("LD_ImageUrls_P_GroupDownArrow")]
		[DefaultValue(groupDownArrowDefault)]
		[NotifyParentProperty(true)]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[UrlProperty]
        public string GroupDownArrow
		{
			// The public name GroupDownArrow maps to innerImpl.GroupDownArrowImage. Keep the names
			// paired if either side is renamed.
			get { return this.innerImpl.GroupDownArrowImage.Url; }
			set { this.innerImpl.GroupDownArrowImage.Url = value; }
		}

		internal string GroupDownArrowResolved
		{
			get { return LocalImgPath(GroupDownArrow, IMG_groupDownArrow); }
		}

		/// <summary>
		/// Image used to show that a column has been sorted up in a child band in the header, 
		/// and that the rows are grouped by the column.
		/// </summary>
		[LocalizedDescription("LD_ImageUrls_P_GroupUpArrow")]
		[DefaultValue(groupUpArrowDefault)]
		[NotifyParentProperty(true)]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[UrlProperty]
        public string GroupUpArrow
		{
			get { return this.innerImpl.GroupUpArrowImage.Url; }
			set { this.innerImpl.GroupUpArrowImage.Url = value; }
		}

		internal string GroupUpArrowResolved
		{
			get { return LocalImgPath(GroupUpArrow, IMG_groupUpArrow); }
		}

		/// <summary>
		/// Image used on the context menu for FilterEquals.
		/// </summary>
		[LocalizedDescription("LD_ImageUrls_P_FilterEqualsImage")]
		[DefaultValue(filterEqualsImageDefault)]
		[NotifyParentProperty(true)]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[UrlProperty]
        public string FilterEquals
		{
			// The public name is FilterEquals, but it stores innerImpl.FilterEqualsImage and
			// resolves against IMG_filterEqualsImage.
			get { return this.innerImpl.FilterEqualsImage.Url; }
			set { this.innerImpl.FilterEqualsImage.Url = value; }
		}

		internal string FilterEqualsResolved
		{
			get { return LocalImgPath(FilterEquals, IMG_filterEqualsImage); }
		}

		
		/// <summary>
		/// Image used to indicate that a header has a sort ascending state.
		/// </summary>
		[LocalizedDescription("LD_ImageUrls_P_SortAscending")]
		[DefaultValue(sortAscendingDefault)]
		[NotifyParentProperty(true)]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[UrlProperty]
        public string SortAscending
		{
			get { return this.innerImpl.SortAscendingImage.Url; }
			set { this.innerImpl.SortAscendingImage.Url = value; }
		}

		internal string SortAscendingResolved
		{
			get { return LocalImgPath(SortAscending, IMG_sortAscending); }
		}

		/// <summary>
		/// Image used to indicate that a header has a sortdescending state.
		/// </summary>
		[LocalizedDescription("LD_ImageUrls_P_SortDescending")]
		[DefaultValue(sortDescendingDefault)]
		[NotifyParentProperty(true)]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[UrlProperty]
        public string SortDescending
		{
			get { return this.innerImpl.SortDescendingImage.Url; }
			set { this.innerImpl.SortDescendingImage.Url = value; }
		}

		internal string SortDescendingResolved
		{
			get { return LocalImgPath(SortDescending, IMG_sortDescending); }
		}

		/// <summary>
		/// Image used to indicate that a paticular spot doesn't need any image.
		/// </summary>
		[LocalizedDescription("LD_ImageUrls_P_BlankImage")]
		[DefaultValue(blankImageDefault)]
		[NotifyParentProperty(true)]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[UrlProperty]
        public string BlankImage
		{
			get { return this.innerImpl.BlankImage.Url; }
			set { this.innerImpl.BlankImage.Url = value; }
		}

		internal string BlankImageResolved
		{
			get { return LocalImgPath(BlankImage, IMG_blankImage); }
		}

		/// <summary>
		/// Blank image used in the rowselector column.  This fills up the rowselector column 
		/// behind any other rowselector images or icons (such as expander icons and new row icons)
		/// </summary>
		[LocalizedDescription("LD_ImageUrls_P_RowLabelBlankImage")]
		[DefaultValue(blankImageDefault)]
		[NotifyParentProperty(true)]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[UrlProperty]
        public string RowLabelBlankImage
		{
			get { return this.innerImpl.RowLabelBlankImage.Url; }
			set { this.innerImpl.RowLabelBlankImage.Url = value; }
		}

		/// <summary>
		/// Uses the same fallback file as BlankImage. With no override, the row selector filler and
		/// the plain blank image resolve to one file.
		/// </summary>
		internal string RowLabelBlankImageResolved
		{
			get { return LocalImgPath(RowLabelBlankImage, IMG_blankImage); }
		}

		/// <summary>
		/// Blank space that fills up the section in the left corner of the grid that 
		/// extends over the the row selector if column headers are used, or the area over the 
		/// rowselector if they aren't.  Remember that when this is blank, the two columns that make up the
		/// top left of this grid are no longer seperate.
		/// </summary>
		[LocalizedDescription("LD_ImageUrls_P_GridCornerImage")]
		[DefaultValue(blankImageDefault)]
		[NotifyParentProperty(true)]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[UrlProperty]
        public string GridCornerImage
		{
			get { return this.innerImpl.GridCornerImage.Url; }
			set { this.innerImpl.GridCornerImage.Url = value; }
		}

		/// <summary>
		/// Also falls back to IMG_blankImage, so an unset corner image matches the other blank
		/// images.
		/// </summary>
		internal string GridCornerImageResolved
		{
			get { return LocalImgPath(GridCornerImage, IMG_blankImage); }
		}

		/// <summary>
		/// Image that offers the user the choice to not fix the headers (so they don't stay on
		/// the screen, and the page becomes scrollable rather than the screen).
		/// </summary>
		[LocalizedDescription("LD_ImageUrls_P_FixedHeaderOffImage")]
		[DefaultValue(fixedHeaderOffImageDefault)]
		[NotifyParentProperty(true)]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[UrlProperty]
        public string FixedHeaderOffImage
		{
			get { return this.innerImpl.FixedHeaderOffImage.Url; }
			set { this.innerImpl.FixedHeaderOffImage.Url = value; }
		}
		
		internal string FixedHeaderOffImageResolved
		{
			get { return LocalImgPath(FixedHeaderOffImage, IMG_fixedHeaderOffImage); }
		}

		/// <summary>
		/// Image that offers the user the choice to fix the headers (so they don't scroll, rather than 
		/// the page scrolling with the headers).
		/// </summary>
		[LocalizedDescription("LD_ImageUrls_P_FixedHeaderOnImage")]
		[DefaultValue(fixedHeaderOnImageDefault)]
		[NotifyParentProperty(true)]
		[Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
		[UrlProperty]
        public string FixedHeaderOnImage
		{
			get { return this.innerImpl.FixedHeaderOnImage.Url; }
			set { this.innerImpl.FixedHeaderOnImage.Url = value; }
		}
		
		internal string FixedHeaderOnImageResolved
		{
			get { return LocalImgPath(FixedHeaderOnImage, IMG_fixedHeaderOnImage); }
		}
		#endregion //Properties

		/// <summary>
		/// Requires grid to be set. It calls the grid directly, so an instance not attached to a
		/// grid, such as a fresh Clone, cannot raise this.
		/// </summary>
		private void RaiseComponentChanged()
		{
			this.grid.RaiseComponentChanged();
		}

		#region IStateManager
		#region private
		private bool _isTrackingViewState = false;
		private StateBag _viewState;
		#endregion // private

		#region protected
		/// <summary>
		/// Returns the view state for the Image Urls.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		protected System.Web.UI.StateBag ViewState
		{
			// The bag is created lazily on first access rather than in the constructor.
			get
			{
				if (this._viewState == null)
				{
					// Passing false makes the bag's keys case-sensitive.
					this._viewState = new StateBag(false);

					// A bag created after tracking has begun must start tracking at once.
					// Otherwise values written to it would not be marked dirty and would be lost
					// on the next postback.
					if (this._isTrackingViewState)
						((System.Web.UI.IStateManager)this._viewState).TrackViewState();
				}

				return this._viewState;

			}
		}
		#endregion // protected

		#region IStateManager Members
		/// <summary>
		/// Reports innerImpl's tracking state, not the local _isTrackingViewState flag.
		/// </summary>
		bool System.Web.UI.IStateManager.IsTrackingViewState
		{
			get
			{
				return ((IStateManager)innerImpl).IsTrackingViewState;
			}
		}

		/// <summary>
		/// Loading is delegated entirely to innerImpl. The local ViewState bag takes no part in it.
		/// </summary>
		void System.Web.UI.IStateManager.LoadViewState(object savedState)
		{
			((IStateManager)innerImpl).LoadViewState(savedState);
		}

		/// <summary>
		/// Only innerImpl's state is saved, so whatever is written to the local ViewState bag is
		/// not carried across postbacks by this method.
		/// </summary>
		object System.Web.UI.IStateManager.SaveViewState()
		{
			return ((IStateManager)innerImpl).SaveViewState();
		}

		/// <summary>
		/// innerImpl starts tracking first, and then the local flag is set. The flag is what makes
		/// a ViewState bag created later begin tracking too.
		/// </summary>
		void System.Web.UI.IStateManager.TrackViewState()
		{
			((IStateManager)innerImpl).TrackViewState();
			// This flag stays true even after Reset, so a bag rebuilt afterwards still tracks.
			this._isTrackingViewState = true;
		}
		#endregion // IStateManager Members
		#endregion // IStateManager

		/// <summary>
		/// Drops the local bag and restores innerImpl's defaults. The grid link and the tracking
		/// flag are kept.
		/// </summary>
		public void Reset()
		{
			// Nulling the bag, rather than clearing it, means the next ViewState access builds a
			// fresh one. That new bag tracks if tracking had already begun.
			this._viewState = null;
			this.innerImpl.Reset();
		}

		#region Clone/CopyFrom
		/// <summary>
		/// Returns a new ImageUrls that is a copy of this ImageUrls.
		/// </summary>
		/// <remarks>OM Only</remarks>
		/// <returns>ImageUrls with all the same properties as this one.</returns>
		public ImageUrls Clone()
		{
			// The copy gets its own innerImpl with no grid assigned. It must be attached to a grid
			// before anything that reaches the grid is called.
			ImageUrls retVal = new ImageUrls();
			retVal.CopyFrom(this);
			return retVal;
		}  

		/// <summary>
		/// Takes all the properties of the passed in ImageUrls and makes this ImageUrls object match it
		/// </summary>
		/// <param name="passin">ImageUrls with properties we want a copy of.</param>
		/// <returns>Fully updated ImageUrls</returns>
		/// <remarks>OM Only</remarks>
		public ImageUrls CopyFrom(ImageUrls passin)
		{
			// Copying onto itself would only reassign every value to itself, so it returns at
			// once. A null passin is not checked and fails on the first property read.
			if (passin == this)
				return this;

			// Every copy goes through the public setters, so values land in innerImpl exactly as
			// if a user had set them. The grid link and view state tracking of this instance are
			// left alone.
			this.CollapseImage = passin.CollapseImage  ;
			this.ExpandImage = passin.ExpandImage   ;
			// ImageDirectory is copied in the middle of the list. No setter here reads another
			// property, so the order of these assignments does not matter.
			this.ImageDirectory = passin.ImageDirectory  ;
			this.NewRowImage = passin.NewRowImage   ;
			this.CurrentRowImage = passin.CurrentRowImage   ;
			this.GroupByImage = passin.GroupByImage   ;
			this.UnGroupByImage = passin.UnGroupByImage     ;
			this.GroupDownArrow = passin.GroupDownArrow   ;
			this.GroupUpArrow = passin.GroupUpArrow   ;
			this.SortAscending = passin.SortAscending  ;
			this.SortDescending = passin.SortDescending   ;
			this.BlankImage = passin.BlankImage     ;
			this.RowLabelBlankImage = passin.RowLabelBlankImage     ;
			this.GridCornerImage = passin.GridCornerImage     ;
			this.CurrentEditRowImage = passin.CurrentEditRowImage   ;
			this.FixedHeaderOffImage = passin.FixedHeaderOffImage     ;
			this.FixedHeaderOnImage = passin.FixedHeaderOnImage     ;
			// The filter images come last. Any image property added later must be added here too,
			// or Clone and CopyFrom will silently skip it.
			this.FilterImage = passin.FilterImage;
			this.FilterAppliedImage = passin.FilterAppliedImage;
			this.FilterEquals = passin.FilterEquals;
			// Returns this so calls can be chained, as Clone does with a new instance.
			return this;										 
		}
		#endregion //Clone/CopyFrom
	}
}
