// Stand-in for the maker's Windows Forms list view (Win.UltraWinListView), built on
// System.Windows.Forms.ListView: items with keys, tags, check states and appearances.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinListView
{
	public enum UltraListViewStyle
	{
		Details,
		List,
		Icons,
		Tiles,
		Thumbnails
	}

	public enum CheckBoxStyle
	{
		None,
		CheckBox
	}

	public delegate void ItemCheckStateChangingEventHandler(object sender, ItemCheckStateChangingEventArgs e);

	public class ItemCheckStateChangingEventArgs : CancelEventArgs
	{
		public ItemCheckStateChangingEventArgs(UltraListViewItem item, CheckState newValue)
		{
			Item = item;
			NewValue = newValue;
		}

		public UltraListViewItem Item { get; }
		public CheckState NewValue { get; }
	}

	public class ViewSettingsList
	{
		private readonly UltraListView owner;

		internal ViewSettingsList(UltraListView owner)
		{
			this.owner = owner;
		}

		public CheckBoxStyle CheckBoxStyle
		{
			get { return owner.CheckBoxes ? CheckBoxStyle.CheckBox : CheckBoxStyle.None; }
			set { owner.CheckBoxes = value == CheckBoxStyle.CheckBox; }
		}

		/// <summary>
		/// False lays the items of the List view out in a single column.
		/// </summary>
		public bool MultiColumn
		{
			get { return multiColumn; }
			set
			{
				multiColumn = value;
				owner.View = owner.View;
			}
		}

		private bool multiColumn = true;
	}

	public class UltraListViewItem
	{
		private readonly UltraListView owner;
		private readonly ListViewItem item;
		private readonly ItemAppearance appearance;

		internal UltraListViewItem(UltraListView owner, string key, object value)
		{
			this.owner = owner;
			Key = key;
			Value = value;
			item = new ListViewItem(Convert.ToString(value)) { Name = key, Tag = this };
			appearance = new ItemAppearance(this);
		}

		public string Key { get; }
		public object Value { get; }
		public object Tag { get; set; }

		public Appearance Appearance
		{
			get { return appearance; }
		}

		internal ListViewItem ListViewItem
		{
			get { return item; }
		}

		public CheckState CheckState
		{
			get { return item.Checked ? CheckState.Checked : CheckState.Unchecked; }
			set { item.Checked = value == CheckState.Checked; }
		}

		internal void ApplyAppearance()
		{
			if (!appearance.ForeColor.IsEmpty)
				item.ForeColor = appearance.ForeColor;
			if (!appearance.BackColor.IsEmpty)
				item.BackColor = appearance.BackColor;
			item.ImageIndex = owner.ImageIndexOf(appearance.Image as Image);
		}

		/// <summary>
		/// An appearance whose image and colours show on the item as soon as they are set.
		/// </summary>
		private sealed class ItemAppearance : Appearance
		{
			private readonly UltraListViewItem owner;

			internal ItemAppearance(UltraListViewItem owner)
			{
				this.owner = owner;
			}

			public override object Image
			{
				get { return base.Image; }
				set
				{
					base.Image = value;
					owner.ApplyAppearance();
				}
			}
		}
	}

	public class UltraListViewItemsCollection : IEnumerable
	{
		private readonly UltraListView owner;
		private readonly ArrayList items = new ArrayList();

		internal UltraListViewItemsCollection(UltraListView owner)
		{
			this.owner = owner;
		}

		public int Count
		{
			get { return items.Count; }
		}

		public UltraListViewItem this[int index]
		{
			get { return (UltraListViewItem)items[index]; }
		}

		public UltraListViewItem Add(string key, object value)
		{
			UltraListViewItem item = new UltraListViewItem(owner, key, value);
			items.Add(item);
			((ListView)owner).Items.Add(item.ListViewItem);
			return item;
		}

		public void Clear()
		{
			items.Clear();
			((ListView)owner).Items.Clear();
		}

		public IEnumerator GetEnumerator()
		{
			// A copy, so that a loop may change the items it walks over.
			return ((ArrayList)items.Clone()).GetEnumerator();
		}
	}

	public class UltraListView : ListView, ISupportInitialize
	{
		private readonly UltraListViewItemsCollection items;
		private readonly ViewSettingsList viewSettingsList;
		private readonly ImageList images = new ImageList();
		private readonly ArrayList imageSources = new ArrayList();
		private UltraListViewStyle view = UltraListViewStyle.List;

		public UltraListView()
		{
			items = new UltraListViewItemsCollection(this);
			viewSettingsList = new ViewSettingsList(this);
			base.View = System.Windows.Forms.View.List;
			SmallImageList = images;
		}

		public event ItemCheckStateChangingEventHandler ItemCheckStateChanging;

		public new UltraListViewItemsCollection Items
		{
			get { return items; }
		}

		public ViewSettingsList ViewSettingsList
		{
			get { return viewSettingsList; }
		}

		public Color ImageTransparentColor
		{
			get { return images.TransparentColor; }
			set { images.TransparentColor = value; }
		}

		public new UltraListViewStyle View
		{
			get { return view; }
			set
			{
				view = value;
				bool singleColumn = value == UltraListViewStyle.List && !viewSettingsList.MultiColumn;
				if (singleColumn && Columns.Count == 0)
					Columns.Add(string.Empty, -2);
				HeaderStyle = singleColumn ? ColumnHeaderStyle.None : ColumnHeaderStyle.Clickable;
				// Thumbnails and Icons both become LargeIcon here, so this stub draws no thumbnail
				// images, unlike UltraListView, whose Thumbnails view shows item images as
				// thumbnails.
				base.View = value == UltraListViewStyle.Details || singleColumn ? System.Windows.Forms.View.Details
					: value == UltraListViewStyle.List ? System.Windows.Forms.View.List
					: value == UltraListViewStyle.Tiles ? System.Windows.Forms.View.Tile
					: System.Windows.Forms.View.LargeIcon;
			}
		}

		internal int ImageIndexOf(Image image)
		{
			if (image == null)
				return -1;
			// The image list keeps copies, so the given images are remembered to find them again.
			int index = imageSources.IndexOf(image);
			if (index < 0)
			{
				images.Images.Add(image);
				index = imageSources.Add(image);
			}
			return index;
		}

		protected override void OnItemCheck(ItemCheckEventArgs e)
		{
			ItemCheckStateChangingEventHandler handler = ItemCheckStateChanging;
			if (handler != null)
			{
				ItemCheckStateChangingEventArgs args = new ItemCheckStateChangingEventArgs((UltraListViewItem)base.Items[e.Index].Tag, e.NewValue);
				handler(this, args);
				if (args.Cancel)
					e.NewValue = e.CurrentValue;
			}
			base.OnItemCheck(e);
		}

		public void BeginInit()
		{
		}

		public void EndInit()
		{
		}
	}
}
