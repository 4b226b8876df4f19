#region using directives

using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.Web.UI.Framework;
using Infragistics.Web.UI.Framework.AppStyling;
using Infragistics.Web.UI.Framework.Data;
using DataBinding = Infragistics.Web.UI.Framework.Data.DataBinding;

#endregion

namespace Infragistics.Web.UI.GridControls
{
	#region WebDataGrid

	/// <summary>
	/// Shows the records of its data source as a table: one column for each field of the records,
	/// in the fields' order. With the pager on, one page of rows is shown and a row of page numbers
	/// below; with sorting on, a click on a caption sorts the rows by that column, a second click
	/// the other way. Both post the page back.
	/// </summary>
	public class WebDataGrid : FlatDataBoundControl, IPostBackEventHandler
	{
		private const string ColumnsID = "cols";
		private const string PageIndexID = "page";
		private const string SortColumnID = "sort";
		private const string SortDescendingID = "desc";

		private GridRecordCollection _rows;
		private RowSelectorsBehavior _rowSelectors = new RowSelectorsBehavior();
		private SelectionBehavior _selection = new SelectionBehavior();
		private GridBehavior _activation = new GridBehavior();
		private PagerBehavior _pager = new PagerBehavior();
		private SortingBehavior _sorting = new SortingBehavior();
		private UpdatingBehavior _updating = new UpdatingBehavior();

		public WebDataGrid()
		{
		}

		#region Settings

		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public RowSelectorsBehavior RowSelectors
		{
			get { return _rowSelectors; }
		}

		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public SelectionBehavior Selection
		{
			get { return _selection; }
		}

		/// <summary>
		/// Whether a cell can be made the active one on the client.
		/// </summary>
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public GridBehavior Activation
		{
			get { return _activation; }
		}

		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PagerBehavior Pager
		{
			get { return _pager; }
		}

		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public SortingBehavior Sorting
		{
			get { return _sorting; }
		}

		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public UpdatingBehavior Updating
		{
			get { return _updating; }
		}

		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ControlClientEvents ClientEvents
		{
			get { return (ControlClientEvents)GetClientEventsObject(); }
		}

		private GridBehavior[] Behaviors
		{
			get { return new GridBehavior[] { _rowSelectors, _selection, _activation, _pager, _sorting, _updating, _updating.Editing }; }
		}

		#endregion // Settings

		#region Records

		/// <summary>
		/// The records bound from the data source, in the source's order.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public GridRecordCollection Rows
		{
			get
			{
				if (_rows == null)
				{
					_rows = new GridRecordCollection(this);
					if (IsTrackingViewState)
						((IStateManager)_rows).TrackViewState();
				}
				return _rows;
			}
		}

		/// <summary>
		/// The names of the fields of the bound records, one column each.
		/// </summary>
		[Browsable(false)]
		public string[] Columns
		{
			get { return (string[])ViewState[ColumnsID] ?? new string[0]; }
			internal set { ViewState[ColumnsID] = value; }
		}

		/// <summary>
		/// The page shown, from 0, while the pager is on.
		/// </summary>
		internal int PageIndex
		{
			get { return (int?)ViewState[PageIndexID] ?? 0; }
			set { ViewState[PageIndexID] = value; }
		}

		/// <summary>
		/// The column the rows are sorted by, or -1.
		/// </summary>
		internal int SortColumn
		{
			get { return (int?)ViewState[SortColumnID] ?? -1; }
			set { ViewState[SortColumnID] = value; }
		}

		internal bool SortDescending
		{
			get { return (bool?)ViewState[SortDescendingID] ?? false; }
			set { ViewState[SortDescendingID] = value; }
		}

		internal int PageCount
		{
			get { return Math.Max(1, (Rows.Count + _pager.PageSize - 1) / _pager.PageSize); }
		}

		/// <summary>
		/// The rows to show, in order: sorted when sorting is on and a column is chosen, and only
		/// the current page when the pager is on. firstIndex is the position of the first of them
		/// among all the sorted rows.
		/// </summary>
		internal List<GridRecord> GetShownRows(out int firstIndex)
		{
			List<GridRecord> rows = Rows.Cast<GridRecord>().ToList();

			int column = SortColumn;
			if (_sorting.Enabled && column >= 0 && column < Columns.Length)
			{
				// A stable sort, so rows with equal values keep the source's order.
				Comparer<object> comparer = Comparer<object>.Create(CompareValues);
				rows = (SortDescending ? rows.OrderByDescending(row => row[column], comparer) : rows.OrderBy(row => row[column], comparer)).ToList();
			}

			firstIndex = 0;
			if (!_pager.Enabled)
				return rows;

			int pageIndex = Math.Min(PageIndex, PageCount - 1);
			firstIndex = pageIndex * _pager.PageSize;
			return rows.GetRange(firstIndex, Math.Min(_pager.PageSize, rows.Count - firstIndex));
		}

		private static int CompareValues(object a, object b)
		{
			if (a != null && b != null && a.GetType() != b.GetType())
				return string.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCulture);
			return Comparer.Default.Compare(a, b);
		}

		#endregion // Records

		#region Data binding

		protected override DataBindingManager CreateDataBindingManager(WebControl control)
		{
			return new FlatDataBindingManager(this, new GridRecordBinding(this));
		}

		protected internal override ObjectCollection CreateItemsCollection(CollectionUIObject item)
		{
			return Rows;
		}

		protected internal override CollectionUIObject CreateItem()
		{
			return new GridRecord();
		}

		/// <summary>
		/// A new binding starts on the first page, unsorted, with the columns of the new records.
		/// An empty collection is not cleared: a clear is kept in the journal even before view
		/// state is tracked, and a page that binds the grid before then, on every request, would
		/// have its new rows cleared again when the journal is replayed.
		/// </summary>
		protected override void ClearDataItems()
		{
			if (Rows.Count > 0)
				Rows.Clear();
			Columns = new string[0];
			PageIndex = 0;
			SortColumn = -1;
		}

		#endregion // Data binding

		#region Postback

		/// <summary>
		/// "Page:n" shows page n (from 0); "Sort:n" sorts by column n, or the other way when the
		/// rows are already sorted by it. Each needs its setting on.
		/// </summary>
		void IPostBackEventHandler.RaisePostBackEvent(string eventArgument)
		{
			string[] parts = (eventArgument ?? string.Empty).Split(':');
			int value;
			if (parts.Length != 2 || !int.TryParse(parts[1], NumberStyles.None, CultureInfo.InvariantCulture, out value))
				return;

			if (parts[0] == "Page" && _pager.Enabled)
				PageIndex = value;
			else if (parts[0] == "Sort" && _sorting.Enabled && value < Columns.Length)
			{
				SortDescending = value == SortColumn && !SortDescending;
				SortColumn = value;
			}
		}

		internal string GetPostBackLink(string argument)
		{
			return Page.ClientScript.GetPostBackClientHyperlink(this, argument);
		}

		#endregion // Postback

		protected override RunBot CreateRunBot()
		{
			return new StyleInfoRunBot(this, StyleInfoNames.WebDataGrid);
		}

		protected override ClientEventsBase CreateClientEvents()
		{
			return new ControlClientEvents();
		}

		protected override RendererBase CreateRenderer()
		{
			return new DataGridRenderer();
		}

		#region ViewState

		protected override object SaveViewState()
		{
			GridBehavior[] behaviors = Behaviors;
			object[] state = new object[behaviors.Length + 2];
			state[0] = base.SaveViewState();
			state[1] = ((IStateManager)Rows).SaveViewState();
			for (int i = 0; i < behaviors.Length; i++)
				state[i + 2] = ((IStateManager)behaviors[i]).SaveViewState();
			return state;
		}

		protected override void LoadViewState(object savedState)
		{
			object[] state = (object[])savedState;
			base.LoadViewState(state[0]);
			if (state[1] != null)
				((IStateManager)Rows).LoadViewState(state[1]);
			GridBehavior[] behaviors = Behaviors;
			for (int i = 0; i < behaviors.Length; i++)
				((IStateManager)behaviors[i]).LoadViewState(state[i + 2]);
		}

		protected override void TrackViewState()
		{
			base.TrackViewState();
			((IStateManager)Rows).TrackViewState();
			foreach (GridBehavior behavior in Behaviors)
				((IStateManager)behavior).TrackViewState();
		}

		#endregion // ViewState
	}

	#endregion // WebDataGrid

	#region DataGridRenderer

	/// <summary>
	/// Writes the grid as a div holding a table (a caption row, then the rows shown) and, with the
	/// pager on, the page numbers. Sorting puts a link on each caption and the sort image on the
	/// sorted one.
	/// </summary>
	internal class DataGridRenderer : RendererBase
	{
		protected internal override void RenderContents(HtmlTextWriter writer)
		{
			WebDataGrid grid = (WebDataGrid)Control;
			string[] columns = grid.Columns;
			bool rowSelectors = grid.RowSelectors.Enabled;

			writer.AddAttribute(HtmlTextWriterAttribute.Id, grid.ClientID);
			AddClass(writer, StyleBot.GetStyleClassString((int)StyleInfoCatalog.DataGridRoles.Control, grid.CssClass));
			if (!grid.Width.IsEmpty)
				writer.AddStyleAttribute(HtmlTextWriterStyle.Width, grid.Width.ToString(CultureInfo.InvariantCulture));
			if (!grid.Height.IsEmpty)
				writer.AddStyleAttribute(HtmlTextWriterStyle.Height, grid.Height.ToString(CultureInfo.InvariantCulture));
			writer.AddStyleAttribute(HtmlTextWriterStyle.Overflow, "auto");
			writer.RenderBeginTag(HtmlTextWriterTag.Div);

			writer.AddAttribute(HtmlTextWriterAttribute.Cellspacing, "0");
			writer.RenderBeginTag(HtmlTextWriterTag.Table);

			writer.RenderBeginTag(HtmlTextWriterTag.Tr);
			if (rowSelectors)
				RenderCell(writer, HtmlTextWriterTag.Th, StyleInfoCatalog.DataGridRoles.RowSelector, string.Empty);
			for (int i = 0; i < columns.Length; i++)
			{
				AddClass(writer, StyleBot.GetStyleClassString((int)StyleInfoCatalog.DataGridRoles.HeaderCaption, string.Empty));
				writer.RenderBeginTag(HtmlTextWriterTag.Th);
				if (grid.Sorting.Enabled)
				{
					writer.AddAttribute(HtmlTextWriterAttribute.Href, grid.GetPostBackLink("Sort:" + i.ToString(CultureInfo.InvariantCulture)));
					writer.RenderBeginTag(HtmlTextWriterTag.A);
					writer.WriteEncodedText(columns[i]);
					writer.RenderEndTag();
					if (grid.SortColumn == i)
					{
						writer.AddAttribute(HtmlTextWriterAttribute.Src, StyleBot.ResolveImageUrl(grid.SortDescending ? "igg_sortDesc.gif" : "igg_sortAsc.gif", true));
						writer.AddAttribute(HtmlTextWriterAttribute.Alt, grid.SortDescending ? "Desc" : "Asc");
						writer.RenderBeginTag(HtmlTextWriterTag.Img);
						writer.RenderEndTag();
					}
				}
				else
					writer.WriteEncodedText(columns[i]);
				writer.RenderEndTag();
			}
			writer.RenderEndTag();

			int firstIndex;
			List<GridRecord> rows = grid.GetShownRows(out firstIndex);
			for (int r = 0; r < rows.Count; r++)
			{
				AddClass(writer, StyleBot.GetStyleClassString((int)((firstIndex + r) % 2 == 0 ? StyleInfoCatalog.DataGridRoles.Row : StyleInfoCatalog.DataGridRoles.AltRow), string.Empty));
				writer.RenderBeginTag(HtmlTextWriterTag.Tr);
				if (rowSelectors)
					RenderCell(writer, HtmlTextWriterTag.Th, StyleInfoCatalog.DataGridRoles.RowSelector,
						grid.RowSelectors.RowNumbering ? (firstIndex + r + 1).ToString(CultureInfo.CurrentCulture) : string.Empty);
				for (int i = 0; i < columns.Length; i++)
				{
					writer.RenderBeginTag(HtmlTextWriterTag.Td);
					writer.WriteEncodedText(Convert.ToString(rows[r][i], CultureInfo.CurrentCulture));
					writer.RenderEndTag();
				}
				writer.RenderEndTag();
			}
			writer.RenderEndTag();

			if (grid.Pager.Enabled)
				RenderPager(writer, grid);

			writer.RenderEndTag();
		}

		/// <summary>
		/// A number for each page; the page shown is a span, the others post back to show theirs.
		/// </summary>
		private void RenderPager(HtmlTextWriter writer, WebDataGrid grid)
		{
			AddClass(writer, StyleBot.GetStyleClassString((int)StyleInfoCatalog.DataGridRoles.Pager, string.Empty));
			writer.RenderBeginTag(HtmlTextWriterTag.Div);
			int current = Math.Min(grid.PageIndex, grid.PageCount - 1);
			for (int page = 0; page < grid.PageCount; page++)
			{
				if (page == current)
					AddClass(writer, StyleBot.GetStyleClassString((int)StyleInfoCatalog.DataGridRoles.CurrentPage, string.Empty));
				else
					writer.AddAttribute(HtmlTextWriterAttribute.Href, grid.GetPostBackLink("Page:" + page.ToString(CultureInfo.InvariantCulture)));
				writer.RenderBeginTag(page == current ? HtmlTextWriterTag.Span : HtmlTextWriterTag.A);
				writer.Write((page + 1).ToString(CultureInfo.CurrentCulture));
				writer.RenderEndTag();
				writer.Write(" ");
			}
			writer.RenderEndTag();
		}

		private void RenderCell(HtmlTextWriter writer, HtmlTextWriterTag tag, StyleInfoCatalog.DataGridRoles role, string text)
		{
			AddClass(writer, StyleBot.GetStyleClassString((int)role, string.Empty));
			writer.RenderBeginTag(tag);
			writer.WriteEncodedText(text);
			writer.RenderEndTag();
		}
	}

	#endregion // DataGridRenderer
}
