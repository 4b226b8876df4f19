/*
 * Checks DataSourceObject over four kinds of data: a DataTable, a list, an enumerable of anonymous
 * records, and a DataSourceControl with its own view. Each test sets Sort, RowFilter, PageSize and
 * PageIndex on the object. Select then reads the view the way a bound control does and gives the
 * Ids of the returned page along with the total row count. Parts gives the same five records every
 * time, so each expected result can be traced by hand.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Web.UI;
using Infragistics.Web.UI;
using Infragistics.Web.UI.Framework.Data;
using Xunit;

namespace CSharp.Tests.Part012
{
	public class DataSourceObjectTests
	{
		public class Part
		{
			public Part(int id, string kind, int price) { Id = id; Kind = kind; Price = price; }
			public int Id { get; set; }
			public string Kind { get; set; }
			public int Price { get; set; }
		}

		/// <summary>
		/// Tools 1, 3 and 5 cost 30, 10 and 20; Nails 2 and 4 cost 5 each. A new list on each call
		/// keeps PartView's Reverse from changing later calls.
		/// </summary>
		private static List<Part> Parts()
		{
			return new List<Part> {
				new Part(1, "Tool", 30), new Part(2, "Nail", 5), new Part(3, "Tool", 10),
				new Part(4, "Nail", 5), new Part(5, "Tool", 20) };
		}

		/// <summary>
		/// Selects through the object's view as a bound control does; gives the Ids and the total.
		/// </summary>
		private static string Select(DataSourceObject source, out int total)
		{
			DataSourceObjectView view = (DataSourceObjectView)source.GetView(string.Empty);
			DataSourceSelectArguments arguments = new DataSourceSelectArguments();
			// The view puts its sort and paging into the arguments before Select, and the total is
			// read back from the same arguments after the call.
			view.FillSelectArguments(arguments);

			List<string> ids = new List<string>();
			view.Select(arguments, delegate(IEnumerable data)
			{
				// Each record comes as a DataRecord whatever the source, and Id is read by field
				// name.
				foreach (DataRecord record in data)
					ids.Add(Convert.ToString(record.GetValue("Id")));
			});
			total = arguments.TotalRowCount;
			return string.Join(",", ids);
		}

		[Fact]
		public void DataTableIsPagedSortedAndFilteredByItsView()
		{
			DataTable table = new DataTable();
			table.Columns.Add("Id", typeof(int));
			table.Columns.Add("Kind", typeof(string));
			table.Columns.Add("Price", typeof(int));
			foreach (Part p in Parts())
				table.Rows.Add(p.Id, p.Kind, p.Price);

			DataSourceObject source = new DataSourceObject(null, table);
			// Worked: the filter keeps Tools 1, 3 and 5; Price DESC orders them 1(30), 5(20),
			// 3(10); with pages of 2, page 1 holds only 3, and the total counts the 3 filtered
			// rows.
			source.Sort = "Price DESC";
			source.RowFilter = "Kind='Tool'";
			source.PageSize = 2;
			source.PageIndex = 1;

			int total;
			Assert.Equal("3", Select(source, out total));
			Assert.Equal(3, total);
		}

		[Fact]
		public void ListIsSortedStablyAndPagedAgainFromTheFirstRow()
		{
			DataSourceObject source = new DataSourceObject(null, Parts());
			// By Price, 2 and 4 tie at 5 and keep their list order, then come 3(10), 5(20) and
			// 1(30). So page 0 of 3 is 2,4,3 and page 1 is 5,1.
			source.Sort = "Price";
			source.PageSize = 3;

			int total;
			Assert.Equal("2,4,3", Select(source, out total));
			Assert.Equal(5, total);
			source.PageIndex = 1;
			Assert.Equal("5,1", Select(source, out total));

			// A new list with an unquoted filter: Tools by Price are 3, 5, 1; page 0 of size 2
			// gives 3,5, and a second Select gives the same result.
			source.DataSource = Parts();
			source.RowFilter = "Kind=Tool";
			source.PageIndex = 0;
			source.PageSize = 2;
			Assert.Equal("3,5", Select(source, out total));
			Assert.Equal("3,5", Select(source, out total));
		}

		private static IEnumerable<object> Sold(int count)
		{
			foreach (Part p in Parts().GetRange(0, count))
				yield return new { p.Id, p.Kind, Sold = p.Price > 9 };
		}

		[Fact]
		public void EnumerableIsCountedSortedAndFilteredAgainAfterEachChange()
		{
			DataSourceObject source = new DataSourceObject(null, Sold(5));
			// Nails come first, 4 then 2 by Id descending, then Tools 5, 3, 1.
			source.Sort = "Kind, Id DESC";

			int total;
			Assert.Equal("4,2,5,3,1", Select(source, out total));
			Assert.Equal(5, total);

			// Only string and Int32 fields are parsed, so a filter on another type matches nothing.
			source.RowFilter = "Sold=True";
			Assert.Equal("", Select(source, out total));
			source.RowFilter = "";
			source.Sort = "Id";
			Assert.Equal("1,2,3,4,5", Select(source, out total));

			DataSourceObjectView view = (DataSourceObjectView)source.GetView(string.Empty);
			((EnumerableDataSourceAdapter)view.DataAdapter).Source = Sold(2);
			Assert.Equal("1,2", Select(source, out total));
			Assert.Equal(2, total);
		}

		/// <summary>
		/// Gives a new PartView for any view name.
		/// </summary>
		private class PartSource : DataSourceControl
		{
			protected override DataSourceView GetView(string viewName)
			{
				return new PartView(this);
			}
		}

		/// <summary>
		/// A data-source control's view that sorts and pages itself.
		/// </summary>
		private class PartView : DataSourceView
		{
			public PartView(IDataSource owner) : base(owner, string.Empty) { }
			public override bool CanPage { get { return true; } }
			public override bool CanSort { get { return true; } }
			public override bool CanRetrieveTotalRowCount { get { return true; } }

			/// <summary>
			/// Only the sort "Id DESC" has any effect. The full count is reported before the page
			/// is cut from StartRowIndex; for example, start 2 with 2 rows from 5 takes Math.Min(2,
			/// 3) = 2 rows.
			/// </summary>
			protected override IEnumerable ExecuteSelect(DataSourceSelectArguments arguments)
			{
				List<Part> parts = Parts();
				if (arguments.SortExpression == "Id DESC")
					parts.Reverse();
				arguments.TotalRowCount = parts.Count;
				int count = arguments.MaximumRows > 0 ? Math.Min(arguments.MaximumRows, parts.Count - arguments.StartRowIndex) : parts.Count;
				return parts.GetRange(arguments.StartRowIndex, count);
			}
		}

		[Fact]
		public void DataSourceControlIsAskedForTheSortedPageAndItsRowsFiltered()
		{
			DataSourceObject source = new DataSourceObject(null, new PartSource());
			// The control reverses to 5,4,3,2,1; page 1 of size 2 starts at row 2 and gives 3,2;
			// the total of 5 comes from the view.
			source.Sort = "Id DESC";
			source.PageSize = 2;
			source.PageIndex = 1;

			int total;
			Assert.Equal("3,2", Select(source, out total));
			Assert.Equal(5, total);

			source.DataSource = new PartSource();
			source.PageSize = 0;
			// PageSize 0 asks for every row; the filter then runs on the rows the control
			// returned, with Sort still "Id DESC", leaving Nails 4,2.
			source.RowFilter = "Kind=Nail";
			Assert.Equal("4,2", Select(source, out total));
			source.PageSize = 3;
			source.PageIndex = 0;
			// The control returns its first page 5,4,3, and filtering that page for Tools leaves
			// 5,3, so part 1 is not reached.
			source.RowFilter = "Kind=Tool";
			Assert.Equal("5,3", Select(source, out total));
		}
	}
}
