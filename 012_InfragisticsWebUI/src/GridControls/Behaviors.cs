#region using directives

using System;
using System.ComponentModel;
using System.Web.UI;
using Infragistics.Web.UI.Framework;

#endregion

namespace Infragistics.Web.UI.GridControls
{
	#region GridBehavior

	/// <summary>
	/// A feature of the grid that is switched on by Enabled; its settings are kept in the grid's
	/// view state.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class GridBehavior : ObjectBase
	{
		public GridBehavior()
			: base(true)
		{
		}

		[DefaultValue(false)]
		[NotifyParentProperty(true)]
		public bool Enabled
		{
			get { return GetValue("Enabled", false); }
			set { SetValue("Enabled", value); }
		}
	}

	#endregion // GridBehavior

	#region RowSelectorsBehavior

	/// <summary>
	/// A cell in front of each row, numbered with RowNumbering.
	/// </summary>
	public class RowSelectorsBehavior : GridBehavior
	{
		[DefaultValue(false)]
		[NotifyParentProperty(true)]
		public bool RowNumbering
		{
			get { return GetValue("RowNumbering", false); }
			set { SetValue("RowNumbering", value); }
		}
	}

	#endregion // RowSelectorsBehavior

	#region SelectionBehavior

	/// <summary>
	/// How many cells, rows and columns the user may select on the client, and what a click on
	/// a cell selects.
	/// </summary>
	public class SelectionBehavior : GridBehavior
	{
		[DefaultValue(SelectType.Single)]
		[NotifyParentProperty(true)]
		public SelectType CellSelectType
		{
			get { return GetValue("CellSelectType", SelectType.Single); }
			set { SetValue("CellSelectType", value); }
		}

		[DefaultValue(SelectType.Single)]
		[NotifyParentProperty(true)]
		public SelectType RowSelectType
		{
			get { return GetValue("RowSelectType", SelectType.Single); }
			set { SetValue("RowSelectType", value); }
		}

		[DefaultValue(SelectType.Single)]
		[NotifyParentProperty(true)]
		public SelectType ColumnSelectType
		{
			get { return GetValue("ColumnSelectType", SelectType.Single); }
			set { SetValue("ColumnSelectType", value); }
		}

		[DefaultValue(CellClickAction.Cell)]
		[NotifyParentProperty(true)]
		public CellClickAction CellClickAction
		{
			get { return GetValue("CellClickAction", CellClickAction.Cell); }
			set { SetValue("CellClickAction", value); }
		}
	}

	public enum SelectType
	{
		None,
		Single,
		Multiple
	}

	/// <summary>
	/// What a click on a cell selects.
	/// </summary>
	public enum CellClickAction
	{
		Cell,
		Row,
		Column
	}

	#endregion // SelectionBehavior

	#region PagerBehavior

	/// <summary>
	/// Shows PageSize rows at a time. EnableAjax asks for pages to be fetched without a postback;
	/// this grid's client script has no such request, so pages are always posted for.
	/// </summary>
	public class PagerBehavior : GridBehavior
	{
		[DefaultValue(20)]
		[NotifyParentProperty(true)]
		public int PageSize
		{
			get { return GetValue("PageSize", 20); }
			set { SetValue("PageSize", value); }
		}

		[DefaultValue(true)]
		[NotifyParentProperty(true)]
		public bool EnableAjax
		{
			get { return GetValue("EnableAjax", true); }
			set { SetValue("EnableAjax", value); }
		}
	}

	#endregion // PagerBehavior

	#region SortingBehavior

	/// <summary>
	/// Sorting by a click on a column's caption. EnableAjax is kept as the pager's is.
	/// </summary>
	public class SortingBehavior : GridBehavior
	{
		[DefaultValue(true)]
		[NotifyParentProperty(true)]
		public bool EnableAjax
		{
			get { return GetValue("EnableAjax", true); }
			set { SetValue("EnableAjax", value); }
		}
	}

	#endregion // SortingBehavior

	#region UpdatingBehavior

	/// <summary>
	/// Changes made to the records on the client; Editing lets cells be edited.
	/// </summary>
	public class UpdatingBehavior : GridBehavior
	{
		private GridBehavior _editing = new GridBehavior();

		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[NotifyParentProperty(true)]
		public GridBehavior Editing
		{
			get { return _editing; }
		}
	}

	#endregion // UpdatingBehavior
}
