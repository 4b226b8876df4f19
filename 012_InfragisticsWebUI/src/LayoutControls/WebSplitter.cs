#region using directives

using System;
using System.Collections;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.Web.UI.Framework;

#endregion

namespace Infragistics.Web.UI.LayoutControls
{
	#region WebSplitter

	/// <summary>
	/// Lays its panes out side by side (Vertical) or one above the other (Horizontal), with a
	/// splitter bar between two panes that holds the collapse buttons of the panes beside it.
	/// </summary>
	[Designer("Infragistics.Web.UI.Design.SplitterDesigner, Web.UI.Design")]
	[LicenseProvider(typeof(UltraLicenseProvider))]
	[UltraLicense("WebSplitter")]
	public class WebSplitter : ControlMain
	{
		private SplitterPaneCollection _panes;

		public WebSplitter()
		{
		}

		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public SplitterPaneCollection Panes
		{
			get
			{
				if (_panes == null)
				{
					_panes = new SplitterPaneCollection(this);
					if (IsTrackingViewState)
						((IStateManager)_panes).TrackViewState();
				}
				return _panes;
			}
		}

		/// <summary>
		/// Vertical puts the panes side by side with vertical splitter bars between them.
		/// </summary>
		[DefaultValue(Orientation.Vertical)]
		public Orientation Orientation
		{
			get { object o = ViewState["Orientation"]; return o == null ? Orientation.Vertical : (Orientation)o; }
			set { ViewState["Orientation"] = value; }
		}

		/// <summary>
		/// Whether the panes are resized while the bar is dragged rather than when it is dropped.
		/// </summary>
		[DefaultValue(false)]
		public bool DynamicResize
		{
			get { object o = ViewState["DynamicResize"]; return o != null && (bool)o; }
			set { ViewState["DynamicResize"] = value; }
		}

		public override void EnsureTemplates()
		{
			foreach (SplitterPane pane in Panes)
				pane.EnsureTemplate();
		}

		public override void ClearTemplates()
		{
			foreach (SplitterPane pane in Panes)
				pane.ClearTemplate();
		}

		/// <summary>
		/// Writes each pane in a holder, and between two panes a bar with the collapse buttons of
		/// the pane before it (the first pane, or one that collapses toward the next) and of the
		/// pane after it (one that collapses toward the previous, or the last pane). In the
		/// designer the holders and the buttons are its regions, counted in that order.
		/// </summary>
		protected override void RenderContents(HtmlTextWriter writer)
		{
			bool vertical = Orientation == Orientation.Vertical;
			int region = 0;
			for (int i = 0; i < Panes.Count; i++)
			{
				SplitterPane pane = Panes[i];
				if (vertical)
					writer.AddStyleAttribute("float", "left");
				if (pane.Collapsed)
					writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "none");
				if (InDesigner)
					AddDesignerRegion(writer, region++);
				writer.RenderBeginTag(HtmlTextWriterTag.Div);
				pane.RenderControl(writer);
				writer.RenderEndTag();

				if (i + 1 == Panes.Count)
					break;

				SplitterPane next = Panes[i + 1];
				writer.AddStyleAttribute(vertical ? HtmlTextWriterStyle.Width : HtmlTextWriterStyle.Height, "4px");
				if (vertical)
					writer.AddStyleAttribute("float", "left");
				writer.RenderBeginTag(HtmlTextWriterTag.Div);
				if (i == 0 ? pane.CollapsedDirection != CollapseDirection.None : pane.CollapsedDirection == CollapseDirection.NextPane)
					RenderCollapseButton(writer, pane, ref region);
				if (next.CollapsedDirection == CollapseDirection.PreviousPane || (i + 2 == Panes.Count && next.CollapsedDirection != CollapseDirection.None))
					RenderCollapseButton(writer, next, ref region);
				writer.RenderEndTag();
			}
			if (vertical)
			{
				writer.AddStyleAttribute("clear", "both");
				writer.RenderBeginTag(HtmlTextWriterTag.Div);
				writer.RenderEndTag();
			}
		}

		/// <summary>
		/// A button shows "+" while its pane is collapsed and "-" while it is open.
		/// </summary>
		private void RenderCollapseButton(HtmlTextWriter writer, SplitterPane pane, ref int region)
		{
			if (InDesigner)
				AddDesignerRegion(writer, region++);
			writer.RenderBeginTag(HtmlTextWriterTag.Span);
			writer.Write(pane.Collapsed ? "+" : "-");
			writer.RenderEndTag();
		}

		#region ViewState

		protected override object SaveViewState()
		{
			object baseState = base.SaveViewState();
			object panesState = _panes == null ? null : ((IStateManager)_panes).SaveViewState();
			return baseState == null && panesState == null ? null : new Pair(baseState, panesState);
		}

		protected override void LoadViewState(object savedState)
		{
			Pair state = savedState as Pair;
			if (state == null)
			{
				base.LoadViewState(savedState);
				return;
			}
			base.LoadViewState(state.First);
			if (state.Second != null)
				((IStateManager)Panes).LoadViewState(state.Second);
		}

		protected override void TrackViewState()
		{
			base.TrackViewState();
			if (_panes != null)
				((IStateManager)_panes).TrackViewState();
		}

		#endregion // ViewState
	}

	#endregion // WebSplitter

	#region SplitterPaneCollection

	/// <summary>
	/// The panes of a WebSplitter, which are its child controls. Panes added after the splitter
	/// tracks its view state are made again on the next request.
	/// </summary>
	public class SplitterPaneCollection : ObjectCollection, IList
	{
		internal SplitterPaneCollection(WebSplitter owner)
		{
			InitializeReferences(owner, owner);
		}

		public SplitterPane this[int index]
		{
			get { return (SplitterPane)List[index]; }
		}

		/// <summary>
		/// Adds a new pane at the end and gives it.
		/// </summary>
		public SplitterPane Add()
		{
			SplitterPane pane = new SplitterPane();
			Add(pane);
			return pane;
		}

		/// <summary>
		/// Adds a pane at the end, as the page does with the panes of its markup.
		/// </summary>
		public int Add(SplitterPane pane)
		{
			return InternalAdd(pane);
		}

		public void Remove(SplitterPane pane)
		{
			InternalRemove(pane);
		}

		/// <summary>
		/// The designer and a page parsed at run time add through IList.
		/// </summary>
		int IList.Add(object value)
		{
			return Add((SplitterPane)value);
		}

		protected internal override ICollectionObject CreateCollectionObject(string objectType)
		{
			return new SplitterPane();
		}
	}

	#endregion // SplitterPaneCollection

	#region SplitterPane

	/// <summary>
	/// A pane of a WebSplitter: its template is its content; a collapsed pane is not shown.
	/// </summary>
	[ParseChildren(true)]
	public class SplitterPane : LayoutPane
	{
		public SplitterPane()
		{
		}

		[DefaultValue(false)]
		[NotifyParentProperty(true)]
		public bool Collapsed
		{
			get { return this.GetValue<bool>((int)SplitterPaneProperty.Collapsed, false); }
			set { this.SetValue((int)SplitterPaneProperty.Collapsed, value); }
		}

		/// <summary>
		/// Toward which neighbour the pane collapses; None gives it no collapse button.
		/// </summary>
		[DefaultValue(CollapseDirection.None)]
		[NotifyParentProperty(true)]
		public CollapseDirection CollapsedDirection
		{
			get { return this.GetValue<CollapseDirection>((int)SplitterPaneProperty.CollapsedDirection, CollapseDirection.None); }
			set { this.SetValue((int)SplitterPaneProperty.CollapsedDirection, value); }
		}

		protected override int PropCount
		{
			get { return (int)SplitterPaneProperty.Count; }
		}

		/// <summary>
		/// The pane's own properties, numbered after those of LayoutPane.
		/// </summary>
		protected enum SplitterPaneProperty
		{
			Collapsed = LayoutPaneProperty.Count,
			CollapsedDirection,
			Count
		}
	}

	#endregion // SplitterPane

	#region CollapseDirection

	/// <summary>
	/// Toward which neighbouring pane a splitter pane collapses.
	/// </summary>
	public enum CollapseDirection
	{
		None = 0,
		PreviousPane,
		NextPane
	}

	#endregion // CollapseDirection
}
