/*
 * Wraps a grid control for styling previews and also hands out an options panel whose checkboxes
 * feed into rendering. The grid built in the constructor has its features switched on and supplies
 * the category name, style info and type list. AddControlsToFormForRender builds a separate grid,
 * reads the panel's pager and sorting states at call time, binds the grid to a generated 100-row
 * table and adds it after a script manager. A checkbox change therefore shows only in grids built
 * after it.
 */
using System;
using System.Data;
using System.Web.UI;
using System.Windows.Forms;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace Infragistics.Web.AppStylist
{
	/// <summary>
	/// Description of AppStylable_WebDataGrid.
	/// </summary>
	public class WebDataGrid : BaseControl, Infragistics.Web.UI.ISupportAppStylist
	{
		private Infragistics.Web.UI.GridControls.WebDataGrid grid;
		/// <summary>
		/// Created once and returned from CanvasOptions, so the panel the host shows is the same
		/// one that rendering reads.
		/// </summary>
		private WebDataGridCanvasOptions canvasOptions;

		public WebDataGrid() : base()
		{
			grid = new Infragistics.Web.UI.GridControls.WebDataGrid();
			// These settings apply only to the held grid; the rendered grid is configured
			// separately below.
			grid.RowSelectors.Enabled = true;
			grid.Selection.Enabled = true;
			grid.Activation.Enabled = true;
			grid.Pager.Enabled = true;
			grid.Sorting.Enabled = true;
			grid.Updating.Enabled = true;
			grid.Updating.Editing.Enabled = true;

			canvasOptions = new WebDataGridCanvasOptions();

			// NOTE: I expect this would be called by the client of the class
			SetupControl(grid);
		}

		/// <summary>
		/// The four columns are added by name only, so they are string columns and each value is
		/// stored in string form. Row 5, for example, holds "5", the date five days after today,
		/// "Test 5" and "False".
		/// </summary>
		private DataTable GetDataTable()
		{
			DataTable table = new DataTable();
			
			// build columns
			table.Columns.Add("Column 1");
			table.Columns.Add("Column 2");
			table.Columns.Add("Column 3");
			table.Columns.Add("Column 4");
			
			// build rows
			for (int i = 0; i < 100; i++)
			{
				DataRow row = table.NewRow();
				row[0] = i;
				row[1] = DateTime.Today.AddDays(i);
				row[2] = "Test " + i.ToString();
				row[3] = i % 2 == 0;

				table.Rows.Add(row);
			}
				
			return table;
		}
	
		#region ISupportAppStylist Members
		Infragistics.Web.UI.Framework.AppStyling.AppStyleInfo Infragistics.Web.UI.ISupportAppStylist.StyleInfo
		{
			get { return StyleInfo; }
		}

		void Infragistics.Web.UI.ISupportAppStylist.AddControlsToFormForRender(HtmlForm form)
		{
			// setup scriptmanager and add to form
			ScriptManager scriptManager = new ScriptManager();
			// The ScriptManager goes in before the grid, so the page has one for the grid's client
			// script.
			form.Controls.Add(scriptManager);
			
			Infragistics.Web.UI.GridControls.WebDataGrid grid = new Infragistics.Web.UI.GridControls.WebDataGrid();
			grid.ID = "WebDataGrid1";
			grid.ClientEvents.Initialize = "WebDataGrid1_Init";
			grid.RowSelectors.Enabled = true;
			grid.RowSelectors.RowNumbering = true;
			grid.Height = Unit.Pixel(400);
			grid.Width = Unit.Pixel(500);
			
			grid.Selection.Enabled = true;
			grid.Selection.CellSelectType = Infragistics.Web.UI.GridControls.SelectType.Multiple;
			// A cell click acts on the whole row.
			grid.Selection.CellClickAction = Infragistics.Web.UI.GridControls.CellClickAction.Row;
			grid.Selection.RowSelectType = Infragistics.Web.UI.GridControls.SelectType.Multiple;
			grid.Selection.ColumnSelectType = Infragistics.Web.UI.GridControls.SelectType.Multiple;
			
			// Pager and sorting follow the panel's checkboxes, which start checked. A new panel
			// therefore gives a grid with sorting on and paging by 10, which is 10 pages for the
			// 100 rows.
			grid.Pager.Enabled = canvasOptions.PagerVisible;
			grid.Pager.PageSize = 10;
			grid.Pager.EnableAjax = false;

			grid.Sorting.Enabled = canvasOptions.SortingEnabled;
			grid.Sorting.EnableAjax = false;

			grid.Updating.Enabled = true;
			grid.Updating.Editing.Enabled = true;
			grid.Activation.Enabled = true;

			// The data is bound before the grid joins the form.
			grid.DataSource = GetDataTable();
			grid.DataBind();
	
			form.Controls.Add(grid);
		}
	
		string Infragistics.Web.UI.ISupportAppStylist.CategoryName
		{
			get { return CategoryName; }
		}
	
		string Infragistics.Web.UI.ISupportAppStylist.EmbeddedCssFileDir
		{
			get { return EmbeddedCssFileDir; }
		}
	
		string[] Infragistics.Web.UI.ISupportAppStylist.EmbeddedBGImageNames
		{
			get 
			{ 
				// NOTE: not all controls use these images
				return new string[0];
			}
		}
	
		string Infragistics.Web.UI.ISupportAppStylist.EmbeddedBGImagesDir
		{
			get { return EmbeddedBGImagesDir; }
		}
	
		/// <summary>
		/// Only the two sort-direction images are listed, both in the "Sorting" group.
		/// </summary>
		Triplet[] Infragistics.Web.UI.ISupportAppStylist.DefaultImageInfo
		{
			get 
			{ 
				// NOTE: ideally populated from file?
				return new Triplet[]
				{
					new Triplet("Asc", "igg_sortAsc.gif", "Sorting"),
     				new Triplet("Desc", "igg_sortDesc.gif", "Sorting")
     			};
     		}
     	}
	
		string Infragistics.Web.UI.ISupportAppStylist.DefaultImageEmbeddedDir
		{
			get { return DefaultImageEmbeddedDir; }
		}
	
		string Infragistics.Web.UI.ISupportAppStylist.ShortcutScriptFilePath
		{
			get { return ShortcutScriptFilePath; }
		}
		System.Collections.Generic.List<Type> Infragistics.Web.UI.ISupportAppStylist.ControlTypes
		{
			get 
			{
				System.Collections.Generic.List<Type> list = new System.Collections.Generic.List<Type>();
				// Holds only the held grid's type, so the list has one entry.
				list.Add(grid.GetType());
				return list;
			}
		}
		
		System.Windows.Forms.UserControl Infragistics.Web.UI.ISupportAppStylist.CanvasOptions
		{
			// Returns the same panel instance on every read.
			get { return canvasOptions; }
		}
		
		#endregion
	}
}
