#region using directives

using System;
using System.Collections;
using System.ComponentModel;
using System.Globalization;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.Web.UI.Framework;
using Infragistics.Web.UI.Framework.AppStyling;
using Infragistics.Web.UI.Framework.Data;
using Infragistics.Web.UI.Framework.Data.Common;
using DataBinding = Infragistics.Web.UI.Framework.Data.DataBinding;
using DataBindingCollection = Infragistics.Web.UI.Framework.Data.DataBindingCollection;

#endregion

namespace Infragistics.Web.UI.NavigationControls
{
	#region WebDataTree

	/// <summary>
	/// Shows its nodes as nested lists: the children of an expanded node below it, indented. A
	/// node with children has an expansion indicator that posts the page back to expand or
	/// collapse it. Nodes are given in Nodes or bound from a data source through DataBindings.
	/// </summary>
	public class WebDataTree : HierarchicalDataBoundControlMain, IPostBackEventHandler
	{
		private DataTreeNodeCollection _nodes;
		private DataTreeBindingManager _dataBindingManager;

		public WebDataTree()
		{
		}

		/// <summary>
		/// The root nodes.
		/// </summary>
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public DataTreeNodeCollection Nodes
		{
			get
			{
				if (_nodes == null)
				{
					_nodes = new DataTreeNodeCollection(this, null);
					if (IsTrackingViewState)
						((IStateManager)_nodes).TrackViewState();
				}
				return _nodes;
			}
		}

		/// <summary>
		/// The bindings of the nodes to the data, by level and node type.
		/// </summary>
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public DataBindingCollection DataBindings
		{
			get { return DataBindingManager.DataBindings; }
		}

		/// <summary>
		/// The deepest level of nodes bound from the data (the root nodes are level 0); -1 binds
		/// every level.
		/// </summary>
		[DefaultValue(-1)]
		public int MaxDataBindDepth
		{
			get { return DataBindingManager.MaxDataBindDepth; }
			set { DataBindingManager.MaxDataBindDepth = value; }
		}

		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ControlClientEvents ClientEvents
		{
			get { return (ControlClientEvents)GetClientEventsObject(); }
		}

		/// <summary>
		/// The node at the address ("0.2.1": the second child of the third child of the first
		/// root), or null.
		/// </summary>
		public DataTreeNode Find(string address)
		{
			DataTreeNodeCollection nodes = Nodes;
			DataTreeNode node = null;
			foreach (string part in address.Split('.'))
			{
				int index;
				if (!int.TryParse(part, NumberStyles.None, CultureInfo.InvariantCulture, out index) || index >= nodes.Count)
					return null;
				node = nodes[index];
				nodes = node.Nodes;
			}
			return node;
		}

		/// <summary>
		/// The argument is the address of the node to expand or collapse.
		/// </summary>
		void IPostBackEventHandler.RaisePostBackEvent(string eventArgument)
		{
			DataTreeNode node = Find(eventArgument ?? string.Empty);
			if (node != null)
				node.Expanded = !node.Expanded;
		}

		protected internal override HierarchicalUIObject CreateItem()
		{
			return new DataTreeNode();
		}

		protected override DataBindingManager DataBindingManager
		{
			get
			{
				if (_dataBindingManager == null)
					_dataBindingManager = new DataTreeBindingManager(this);
				return _dataBindingManager;
			}
		}

		protected override void ClearDataItems()
		{
			Nodes.Clear();
		}

		protected override RunBot CreateRunBot()
		{
			return new StyleInfoRunBot(this, StyleInfoNames.WebDataTree);
		}

		protected override ClientEventsBase CreateClientEvents()
		{
			return new ControlClientEvents();
		}

		protected override RendererBase CreateRenderer()
		{
			return new DataTreeRenderer();
		}

		#region ViewState

		protected override object SaveViewState()
		{
			return new Pair(base.SaveViewState(), ((IStateManager)Nodes).SaveViewState());
		}

		protected override void LoadViewState(object savedState)
		{
			Pair state = (Pair)savedState;
			base.LoadViewState(state.First);
			if (state.Second != null)
				((IStateManager)Nodes).LoadViewState(state.Second);
		}

		protected override void TrackViewState()
		{
			base.TrackViewState();
			((IStateManager)Nodes).TrackViewState();
		}

		#endregion // ViewState
	}

	#endregion // WebDataTree

	#region DataTreeNode

	/// <summary>
	/// A node of a WebDataTree: its text, whether its children are shown, and its children.
	/// </summary>
	public class DataTreeNode : HierarchicalUIObject
	{
		private const string TextID = "t";
		private const string ExpandedID = "e";

		private DataTreeNodeCollection _nodes;

		public DataTreeNode()
		{
		}

		[DefaultValue("")]
		[NotifyParentProperty(true)]
		public string Text
		{
			get { return GetValue(TextID, string.Empty); }
			set { SetValue(TextID, value); }
		}

		[DefaultValue(false)]
		[NotifyParentProperty(true)]
		public bool Expanded
		{
			get { return GetValue(ExpandedID, false); }
			set { SetValue(ExpandedID, value); }
		}

		/// <summary>
		/// The children. They are made by the tree of the collection this node is in, so the node
		/// must be in a tree before its children are added.
		/// </summary>
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public DataTreeNodeCollection Nodes
		{
			get
			{
				if (_nodes == null)
				{
					_nodes = new DataTreeNodeCollection(Owner == null ? null : Owner.ControlMain, this);
					if (IsTrackingViewState)
						((IStateManager)_nodes).TrackViewState();
				}
				return _nodes;
			}
		}

		#region ViewState

		protected override void TrackViewState()
		{
			base.TrackViewState();
			if (_nodes != null)
				((IStateManager)_nodes).TrackViewState();
		}

		protected override object SaveViewState()
		{
			object own = base.SaveViewState();
			object children = _nodes == null ? null : ((IStateManager)_nodes).SaveViewState();
			return own == null && children == null ? null : new Pair(own, children);
		}

		protected override void LoadViewState(object savedState)
		{
			Pair state = (Pair)savedState;
			base.LoadViewState(state.First);
			if (state.Second != null)
				((IStateManager)Nodes).LoadViewState(state.Second);
		}

		#endregion // ViewState
	}

	#endregion // DataTreeNode

	#region DataTreeNodeCollection

	/// <summary>
	/// The root nodes of a WebDataTree or the children of a node. Adds, moves and removals are
	/// replayed on the next request from the view state journal.
	/// </summary>
	public class DataTreeNodeCollection : HierarchicalObjectCollection
	{
		internal DataTreeNodeCollection(WebControl tree, DataTreeNode owner)
		{
			InitializeReferences(tree, owner);
		}

		public new DataTreeNode this[int index]
		{
			get { return (DataTreeNode)base[index]; }
		}

		/// <summary>
		/// Adds a node with the text at the end.
		/// </summary>
		public DataTreeNode Add(string text)
		{
			DataTreeNode node = (DataTreeNode)Add();
			node.Text = text;
			return node;
		}
	}

	#endregion // DataTreeNodeCollection

	#region DataTreeNodeBinding

	/// <summary>
	/// The data field whose value the text of a bound node takes; without one, a node takes the
	/// text of its data item.
	/// </summary>
	public class DataTreeNodeBinding : DataBinding
	{
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		public string TextField
		{
			get { return GetField("Text"); }
			set { SetField("Text", value); }
		}

		protected override void BindValue(IDataObject dataObject, object dataItem)
		{
			base.BindValue(dataObject, dataItem);
			if (TextField.Length == 0)
				((DataTreeNode)dataObject).Text = dataItem.ToString();
		}
	}

	#endregion // DataTreeNodeBinding

	#region DataTreeBindingManager

	/// <summary>
	/// Binds data into a WebDataTree: the root stands for the tree, whose Nodes take the first
	/// level, and each bound node takes its children into its own Nodes.
	/// </summary>
	internal class DataTreeBindingManager : DataBindingManager
	{
		private DataTreeNode _root = new DataTreeNode();

		public DataTreeBindingManager(WebDataTree tree)
			: base(tree)
		{
		}

		public override IHierarchicalDataObject RootWebObject
		{
			get { return _root; }
		}

		protected override DataBinding CreateDefaultBinding()
		{
			return new DataTreeNodeBinding();
		}

		public override IList CreateCollection(IHierarchicalDataObject parent)
		{
			return parent == _root ? ((WebDataTree)Control).Nodes : ((DataTreeNode)parent).Nodes;
		}

		public override IDataObject CreateWebObject(IList collection)
		{
			return ((DataTreeNodeCollection)collection).Add();
		}
	}

	#endregion // DataTreeBindingManager

	#region DataTreeRenderer

	/// <summary>
	/// Writes the tree as a div holding a list of the root nodes. Each node is a list item with
	/// its expansion indicator (a link that expands or collapses it, or a blank image for a node
	/// without children), a folder image for a node with children, its text, and the list of its
	/// children when it is expanded.
	/// </summary>
	internal class DataTreeRenderer : RendererBase
	{
		protected internal override void RenderContents(HtmlTextWriter writer)
		{
			WebDataTree tree = (WebDataTree)Control;

			writer.AddAttribute(HtmlTextWriterAttribute.Id, tree.ClientID);
			AddClass(writer, StyleBot.GetStyleClassString((int)StyleInfoCatalog.DataTreeRoles.Control, tree.CssClass));
			if (!tree.Width.IsEmpty)
				writer.AddStyleAttribute(HtmlTextWriterStyle.Width, tree.Width.ToString(CultureInfo.InvariantCulture));
			if (!tree.Height.IsEmpty)
				writer.AddStyleAttribute(HtmlTextWriterStyle.Height, tree.Height.ToString(CultureInfo.InvariantCulture));
			writer.AddStyleAttribute(HtmlTextWriterStyle.Overflow, "auto");
			writer.RenderBeginTag(HtmlTextWriterTag.Div);
			RenderNodes(writer, tree, tree.Nodes);
			writer.RenderEndTag();
		}

		private void RenderNodes(HtmlTextWriter writer, WebDataTree tree, DataTreeNodeCollection nodes)
		{
			if (nodes.Count == 0)
				return;

			writer.AddStyleAttribute(HtmlTextWriterStyle.ListStyleType, "none");
			writer.RenderBeginTag(HtmlTextWriterTag.Ul);
			foreach (DataTreeNode node in nodes)
			{
				writer.RenderBeginTag(HtmlTextWriterTag.Li);
				bool parent = node.Nodes.Count > 0;
				if (parent)
				{
					writer.AddAttribute(HtmlTextWriterAttribute.Href, tree.Page.ClientScript.GetPostBackClientHyperlink(tree, node.FullAddress));
					writer.RenderBeginTag(HtmlTextWriterTag.A);
					RenderImage(writer, node.Expanded ? "igdt_Minus.gif" : "igdt_Plus.gif", node.Expanded ? "Minus" : "Plus");
					writer.RenderEndTag();
					RenderImage(writer, node.Expanded ? "igdt_folder_open.gif" : "igdt_folder.gif", node.Expanded ? "Open" : "Closed");
				}
				else
					RenderImage(writer, "igdt_Blank.gif", string.Empty);

				AddClass(writer, StyleBot.GetStyleClassString((int)StyleInfoCatalog.DataTreeRoles.Node, string.Empty));
				writer.RenderBeginTag(HtmlTextWriterTag.Span);
				writer.WriteEncodedText(node.Text);
				writer.RenderEndTag();

				if (node.Expanded)
					RenderNodes(writer, tree, node.Nodes);
				writer.RenderEndTag();
			}
			writer.RenderEndTag();
		}

		private void RenderImage(HtmlTextWriter writer, string fileName, string altText)
		{
			writer.AddAttribute(HtmlTextWriterAttribute.Src, StyleBot.ResolveImageUrl(fileName, true));
			writer.AddAttribute(HtmlTextWriterAttribute.Alt, altText);
			writer.RenderBeginTag(HtmlTextWriterTag.Img);
			writer.RenderEndTag();
		}
	}

	#endregion // DataTreeRenderer
}
