using System;
using System.Collections;
using System.Windows.Forms;

namespace Infragistics.Web.UI.Design
{
	/// <summary>
	/// Edits one collection of a control through its designer: the items by their text, Add and
	/// Remove buttons, and the properties of the selected item. Every change goes straight to the
	/// control and enables the form's Apply button.
	/// </summary>
	public class ItemCollectionEditor : DesignerUserControlBase
	{
		private IProvideCollectionInfo _info;
		private IList _items;
		private ListBox _itemList;
		private PropertyGrid _propertyGrid;

		public ItemCollectionEditor(IProvideCollectionInfo info)
		{
			_info = info;

			_itemList = new ListBox();
			_itemList.Dock = DockStyle.Fill;
			_itemList.SelectedIndexChanged += delegate { _propertyGrid.SelectedObject = _itemList.SelectedItem == null ? null : ((ItemEntry)_itemList.SelectedItem).Item; };

			Button add = new Button();
			add.Text = "Add";
			add.Dock = DockStyle.Left;
			add.Click += delegate { Fill(_info.AddItem(_items)); EnableApplyButton(); };

			Button remove = new Button();
			remove.Text = "Remove";
			remove.Dock = DockStyle.Right;
			remove.Click += delegate
			{
				if (_itemList.SelectedItem == null)
					return;
				_info.RemoveItem(((ItemEntry)_itemList.SelectedItem).Item);
				Fill(null);
				EnableApplyButton();
			};

			Panel buttons = new Panel();
			buttons.Height = add.Height;
			buttons.Dock = DockStyle.Bottom;
			buttons.Controls.Add(add);
			buttons.Controls.Add(remove);

			Panel left = new Panel();
			left.Width = 200;
			left.Dock = DockStyle.Left;
			left.Controls.Add(_itemList);
			left.Controls.Add(buttons);

			_propertyGrid = new PropertyGrid();
			_propertyGrid.Dock = DockStyle.Fill;
			_propertyGrid.PropertyValueChanged += delegate { Fill(_propertyGrid.SelectedObject); EnableApplyButton(); };

			Controls.Add(_propertyGrid);
			Controls.Add(left);

			Items = info.GetRootItems();
		}

		/// <summary>
		/// The collection being edited.
		/// </summary>
		protected IList Items
		{
			get { return _items; }
			set { _items = value; Fill(null); }
		}

		/// <summary>
		/// Lists the items anew and selects the given one.
		/// </summary>
		private void Fill(object selected)
		{
			_itemList.Items.Clear();
			foreach (object item in _items)
			{
				int index = _itemList.Items.Add(new ItemEntry(item, _info.GetItemText(item)));
				if (item == selected)
					_itemList.SelectedIndex = index;
			}
		}

		private sealed class ItemEntry
		{
			public readonly object Item;
			private readonly string _text;

			public ItemEntry(object item, string text)
			{
				Item = item;
				_text = text;
			}

			public override string ToString()
			{
				return _text;
			}
		}
	}

	/// <summary>
	/// An ItemCollectionEditor over the several collections of a control, one chosen at a time.
	/// </summary>
	public class MultiItemCollectionEditor : ItemCollectionEditor
	{
		public MultiItemCollectionEditor(IProvideCollectionInfo info)
			: base(info)
		{
			ArrayList collections = info.GetCollections();
			ComboBox collection = new ComboBox();
			collection.DropDownStyle = ComboBoxStyle.DropDownList;
			collection.Dock = DockStyle.Top;
			for (int i = 0; i < collections.Count; i++)
				collection.Items.Add("Collection " + i);
			collection.SelectedIndexChanged += delegate { Items = (IList)collections[collection.SelectedIndex]; };
			Controls.Add(collection);
			if (collections.Count > 0)
				collection.SelectedIndex = 0;
		}
	}
}
