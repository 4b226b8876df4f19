using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using System.Text.RegularExpressions;
using System.Web.UI;
using System.Web.UI.Design;
using System.Web.UI.WebControls;
using Infragistics.Web.UI.Design;
using Infragistics.Web.UI.Framework.Data;
using Infragistics.Web.UI.LayoutControls;
using Xunit;

namespace CSharp.Tests.Part011
{
	/// <summary>
	/// What runs here of the designers (Mono's ControlDesigner and its kin throw
	/// NotImplementedException): the controls' design surface, the design templates, the design
	/// strings and the design-time data. The tests that make licensed controls share the licence
	/// context with those of part 012.
	/// </summary>
	[Collection("Part012 licence context")]
	public class DesignTests
	{
		/// <summary>The designer host's site of a control on the design surface.</summary>
		private sealed class DesignSite : ISite
		{
			public IComponent Component { get; set; }
			public IContainer Container { get { return null; } }
			public bool DesignMode { get { return true; } }
			public string Name { get; set; }
			public object GetService(Type serviceType) { return null; }
		}

		/// <summary>The designer regions of the control's design-time markup, in order, with what they hold.</summary>
		private static string Regions(Control control)
		{
			control.Site = new DesignSite { Component = control };
			StringWriter text = new StringWriter();
			control.RenderControl(new HtmlTextWriter(text));
			return string.Join(" ", Regex.Matches(Regex.Replace(text.ToString(), ">\\s+<", "><"), "_designerRegion=\"(\\d+)\"[^>]*>(?:<div id=\"([^\"]*)\"|([^<]*))")
				.Cast<Match>().Select(m => m.Groups[1].Value + ":" + m.Groups[2].Value + m.Groups[3].Value.Trim()));
		}

		[Fact]
		public void ControlsNameTheDesignersThatTheHostMakesForThem()
		{
			Type[] controls = { typeof(WebSplitter), typeof(WebDialogWindow), typeof(Infragistics.Web.UI.ListControls.ListControl), typeof(Infragistics.Web.UI.ListControls.WebImageViewer) };
			Type[] designers = { typeof(SplitterDesigner), typeof(DialogWindowDesigner), typeof(ListDesigner), typeof(ImageViewerDesigner) };
			for (int i = 0; i < controls.Length; i++)
			{
				DesignerAttribute designer = (DesignerAttribute)TypeDescriptor.GetAttributes(controls[i])[typeof(DesignerAttribute)];
				Assert.Same(designers[i], Type.GetType(designer.DesignerTypeName, true));
			}
		}

		[Fact]
		public void SplitterDesignTemplateNestsATwoPaneSplitterWhosePanesAndButtonsAreTheDesignerRegions()
		{
			Control pane = new Control();
			((ITemplate)new SplitterDesignTemplate("WebSplitter1", 2, Orientation.Horizontal)).InstantiateIn(pane);

			WebSplitter child = (WebSplitter)pane.Controls.Cast<Control>().Single();
			Assert.Equal("WebSplitter1_horz2", child.ID);
			Assert.Equal(Orientation.Horizontal, child.Orientation);
			Assert.Equal(Unit.Percentage(100), child.Height);
			Assert.Equal(2, child.Panes.Count);

			// Pane_0, But_0 (the first pane collapses), But_1 (the last pane collapses), Pane_1.
			child.Panes[0].CollapsedDirection = CollapseDirection.NextPane;
			child.Panes[1].CollapsedDirection = CollapseDirection.PreviousPane;
			child.Panes[1].Collapsed = true;
			Assert.Equal("0:WebSplitter1_horz2_0 1:- 2:+ 3:WebSplitter1_horz2_1", Regions(child));
		}

		[Fact]
		public void DialogWindowShowsTheRegionsOfItsDesignerOnTheDesignSurface()
		{
			WebDialogWindow window = new WebDialogWindow();
			window.ID = "dw";
			Assert.Equal("0:_ 1:x 2:dw_content", Regions(window));

			window.Header.MinimizeBox.Visible = false;
			window.ContentPane.ContentUrl = "page.aspx";
			Assert.Equal("0:x", Regions(window));

			window.WindowState = DialogWindowState.Closed;
			Assert.Equal("0:dw", Regions(window));
		}

		[Fact]
		public void DesignStringsAreFoundInTheSevenTablesAndAMissingOneIsEmpty()
		{
			Assert.Equal("Properties", new LocalizedCategoryAttribute("SmartTag_Category_Properties").Category);
			Assert.Equal("Add Pane", new LocalizedDescriptionAttribute("LD_SplitterDesigner_AddPane").Description);
			Assert.Equal("About...", new LocalizedDescriptionAttribute("SmartTag_About").Description);
			Assert.Equal("", new LocalizedDescriptionAttribute("NoSuchString").Description);

			// The splitter's typed table reads the splitter strings that SR finds.
			PropertyInfo vertical = typeof(SplitterDesigner).Assembly.GetType("Infragistics.Web.UI.Design.Resources.SplitterStrings", true)
				.GetProperty("LD_SplitterDesigner_Vertical", BindingFlags.NonPublic | BindingFlags.Static);
			Assert.Equal("Vertical Splitter", vertical.GetValue(null));
		}

		/// <summary>A data source control's designer view that gives sample rows.</summary>
		private class SampleView : DesignerDataSourceView
		{
			public SampleView() : base(null, string.Empty) { }

			public override IEnumerable GetDesignTimeData(int minimumRows, out bool isSampleData)
			{
				isSampleData = true;
				return Enumerable.Range(0, minimumRows).Select(i => new { Name = "abc" + i, Price = i }).ToArray();
			}
		}

		[Fact]
		public void DesignTimeDataOfADataSourceControlIsSelectedThroughTheDesignerViewAdapter()
		{
			// Mono's DesignerDataSourceView constructor throws, so the host's view is made without it.
			DataSourceDesignerObject designerObject = new DataSourceDesignerObject();
			designerObject.DataSource = FormatterServices.GetUninitializedObject(typeof(SampleView));

			DataSourceObjectView view = (DataSourceObjectView)((IDataSource)designerObject).GetView(string.Empty);
			Assert.IsType<Infragistics.Web.UI.DesignerFx.DesignerDataSourceViewAdapter>(view.DataAdapter);

			List<string> rows = new List<string>();
			DataSourceSelectArguments arguments = new DataSourceSelectArguments();
			arguments.RetrieveTotalRowCount = true;
			view.Select(arguments, delegate(IEnumerable data)
			{
				foreach (DataRecord record in data)
					rows.Add(record.GetValue("Name") + "/" + record.GetValue("Price"));
			});
			Assert.Equal("abc0/0 abc1/1 abc2/2 abc3/3 abc4/4", string.Join(" ", rows));
			Assert.Equal(5, arguments.TotalRowCount);
		}
	}
}
