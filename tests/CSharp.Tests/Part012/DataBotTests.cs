/*
 * Checks the data bots that copy records into a control's object tree. A flat bot, run by the
 * image viewer's DataBind or built directly, gives one item for each record and takes its fields
 * from the item binding. A hierarchical bot walks an XML data source. It asks its binding manager
 * for the root, for each node's child collection and for each new node. It binds no deeper than
 * MaxDataBindDepth.
 */
using System.Collections;
using System.Linq;
using System.Web.UI.WebControls;
using Infragistics.Web.UI.Framework;
using Infragistics.Web.UI.Framework.Data;
using Infragistics.Web.UI.Framework.Data.Common;
using Infragistics.Web.UI.ListControls;
using Xunit;

namespace CSharp.Tests.Part012
{
	[Collection("Part012 licence context")]
	public class DataBotTests
	{
		[Fact]
		public void RecordsOfAListAreBoundIntoTheViewersItems()
		{
			WebImageViewer viewer = new WebImageViewer();
			ImageItemBinding binding = (ImageItemBinding)viewer.ItemBinding;
			binding.ImageUrlField = "Url";
			binding.AltTextField = "Id";
			// The test expects DataBind to drop this pre-added item, since afterwards the items
			// hold just the two bound URLs.
			viewer.Items.Add(new ImageItem());
			viewer.DataSource = new[] { new { Id = 1, Url = "a.jpg" }, new { Id = 2, Url = "b.jpg" } };

			viewer.DataBind();

			Assert.Equal(new[] { "a.jpg", "b.jpg" }, viewer.Items.Cast<ImageItem>().Select(item => item.ImageUrl));
			// AltTextField maps the integer Id, so the second item's alt text is the string "2".
			Assert.Equal("2", viewer.Items[1].AltText);

			// A flat bot binds data that is no data source control as it is, and no data to nothing.
			FlatDataBindingManager manager = new FlatDataBindingManager(viewer, binding);
			new FlatDataBot(viewer, new[] { new { Id = 3, Url = "c.jpg" } }, manager).DataBind();
			new FlatDataBot(viewer, null, manager).DataBind();
			// Unlike the viewer's own DataBind, the directly built bot appends c.jpg after the two
			// items already there.
			Assert.Equal(new[] { "a.jpg", "b.jpg", "c.jpg" }, viewer.Items.Cast<ImageItem>().Select(item => item.ImageUrl));
		}

		/// <summary>
		/// A small hierarchical object that owns its child collection and keeps its text under the
		/// key "t", with "" as the default.
		/// </summary>
		private class Node : HierarchicalUIObject
		{
			public readonly Nodes Children;

			public Node() { Children = new Nodes(this); }

			public string Text
			{
				get { return GetValue("t", ""); }
				set { SetValue("t", value); }
			}
		}

		private class Nodes : HierarchicalObjectCollection
		{
			/// <summary>
			/// The node is passed as owner, which ties this collection to its parent node; the
			/// first argument is null.
			/// </summary>
			public Nodes(Node owner) { InitializeReferences(null, owner); }

			public void Add(Node node) { InternalAdd(node); }
		}

		private class TextBinding : DataBinding
		{
			/// <summary>
			/// Maps the node's Text to the XML attribute "n" that the test data uses.
			/// </summary>
			public TextBinding() { SetField("Text", "n"); }
		}

		/// <summary>
		/// What a tree control gives its bot: a root node, the children collection of each node,
		/// and the binding of the node text.
		/// </summary>
		private class TreeBindingManager : DataBindingManager
		{
			/// <summary>
			/// The root is not bound itself; the data's document element becomes its first child.
			/// </summary>
			public readonly Node Root = new Node();

			public TreeBindingManager() : base(null) { }

			public override IHierarchicalDataObject RootWebObject { get { return Root; } }
			protected override DataBinding CreateDefaultBinding() { return new TextBinding(); }
			/// <summary>
			/// A node's own Children list is where the bot puts that node's child records.
			/// </summary>
			public override IList CreateCollection(IHierarchicalDataObject parent) { return ((Node)parent).Children; }

			public override IDataObject CreateWebObject(IList collection)
			{
				// The node joins the collection here, so it is part of the tree as soon as the bot
				// creates it.
				Node node = new Node();
				((Nodes)collection).Add(node);
				return node;
			}
		}

		[Fact]
		public void HierarchicalRecordsAreBoundIntoNodesLevelByLevel()
		{
			XmlDataSource source = new XmlDataSource();
			source.EnableCaching = false;
			source.Data = "<r n='1'><a n='2'/><a n='3'><b n='4'/></a></r>";
			TreeBindingManager manager = new TreeBindingManager();
			// Depth 1 binds r and its direct children: node "3" ends at level 2, is marked not
			// populated, and its child b with n='4' is left out.
			manager.MaxDataBindDepth = 1;

			new HierarchicalDataBot(null, source, manager).DataBind();

			Node root = (Node)manager.Root.Children[0];
			Assert.Equal("1", root.Text);
			Assert.Equal(new[] { "2", "3" }, root.Children.Cast<Node>().Select(node => node.Text));
			Node three = (Node)root.Children[1];
			Assert.Equal(2, three.Level);
			Assert.True(root.Populated);
			Assert.False(three.Populated);
			Assert.Empty(three.Children);
		}
	}
}
