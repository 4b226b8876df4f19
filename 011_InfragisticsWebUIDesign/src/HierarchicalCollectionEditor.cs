using System;
using System.Collections;
using System.Windows.Forms;

namespace Infragistics.Web.UI.Design
{
	/// <summary>
	/// Edits a control's tree of items through its designer: the items as a tree, buttons to add
	/// a root item, add a child to the selected item and remove it, and the properties of the
	/// selected item. Every change goes straight to the control and enables the form's Apply
	/// button.
	/// </summary>
	public class HierarchicalCollectionEditor : DesignerUserControlBase
	{
		private IProvideHierarchicalCollectionInfo _info;
		private TreeView _tree;
		private PropertyGrid _propertyGrid;

		public HierarchicalCollectionEditor(IProvideHierarchicalCollectionInfo info)
		{
			_info = info;

			_tree = new TreeView();
			_tree.Dock = DockStyle.Fill;
			_tree.HideSelection = false;
			_tree.AfterSelect += delegate { _propertyGrid.SelectedObject = _tree.SelectedNode == null ? null : _tree.SelectedNode.Tag; };

			FlowLayoutPanel buttons = new FlowLayoutPanel();
			buttons.Dock = DockStyle.Bottom;
			buttons.AutoSize = true;
			AddButton(buttons, "Add Root", delegate { Fill(_info.AddItem(_info.GetRootItems())); });
			AddButton(buttons, "Add Child", delegate
			{
				if (_tree.SelectedNode != null)
					Fill(_info.AddChildItem(_tree.SelectedNode.Tag));
			});
			AddButton(buttons, "Remove", delegate
			{
				if (_tree.SelectedNode != null)
				{
					_info.RemoveItem(_tree.SelectedNode.Tag);
					Fill(null);
				}
			});

			Panel left = new Panel();
			left.Width = 200;
			left.Dock = DockStyle.Left;
			left.Controls.Add(_tree);
			left.Controls.Add(buttons);

			_propertyGrid = new PropertyGrid();
			_propertyGrid.Dock = DockStyle.Fill;
			_propertyGrid.PropertyValueChanged += delegate { Fill(_propertyGrid.SelectedObject); EnableApplyButton(); };

			Controls.Add(_propertyGrid);
			Controls.Add(left);
			Fill(null);
		}

		private void AddButton(Control parent, string text, EventHandler click)
		{
			Button button = new Button();
			button.Text = text;
			button.Click += click;
			button.Click += delegate { EnableApplyButton(); };
			parent.Controls.Add(button);
		}

		/// <summary>
		/// Builds the tree anew, expanded, and selects the given item.
		/// </summary>
		private void Fill(object selected)
		{
			_tree.Nodes.Clear();
			AddNodes(_tree.Nodes, _info.GetRootItems(), selected);
			_tree.ExpandAll();
		}

		private void AddNodes(TreeNodeCollection nodes, IList items, object selected)
		{
			if (items == null)
				return;
			foreach (object item in items)
			{
				TreeNode node = nodes.Add(_info.GetItemText(item));
				node.Tag = item;
				if (item == selected)
					_tree.SelectedNode = node;
				AddNodes(node.Nodes, _info.GetChildItems(item), selected);
			}
		}
	}
}
