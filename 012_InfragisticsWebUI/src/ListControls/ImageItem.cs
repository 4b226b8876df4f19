#region using directives

using System;
using System.ComponentModel;
using System.Web.UI.Design;
using Infragistics.Web.UI.Framework;
using Infragistics.Web.UI.Framework.Data;

#endregion

namespace Infragistics.Web.UI.ListControls
{
	#region ImageItem

	/// <summary>
	/// An image of a WebImageViewer.
	/// </summary>
	public class ImageItem : ListItem
	{
		private const string ImageUrlID = "i";
		private const string AltTextID = "a";

		public ImageItem()
		{
		}

		/// <summary>
		/// A bare file name is taken from the image folder of the control's style set.
		/// </summary>
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		public string ImageUrl
		{
			get { return GetValue(ImageUrlID, string.Empty); }
			set { SetValue(ImageUrlID, value); }
		}

		[DefaultValue("")]
		[NotifyParentProperty(true)]
		public string AltText
		{
			get { return GetValue(AltTextID, string.Empty); }
			set { SetValue(AltTextID, value); }
		}
	}

	#endregion // ImageItem

	#region ImageItemCollection

	/// <summary>
	/// The images of a WebImageViewer. Adds, inserts, moves, removals and clears are replayed on
	/// the next request from the view state journal.
	/// </summary>
	public class ImageItemCollection : ObjectCollection
	{
		internal ImageItemCollection(WebImageViewer owner)
		{
			InitializeReferences(owner, null);
		}

		public ImageItem this[int index]
		{
			get { return (ImageItem)List[index]; }
		}

		public int Add(ImageItem item)
		{
			return InternalAdd(item);
		}

		public void Insert(int index, ImageItem item)
		{
			InternalInsert(index, item);
		}

		/// <summary>
		/// Moves the item to index, counted in the list without it.
		/// </summary>
		public void Move(ImageItem item, int index)
		{
			InternalMove(item, index);
		}

		public void Remove(ImageItem item)
		{
			InternalRemove(item);
		}

		protected internal override ICollectionObject CreateCollectionObject(string objectType)
		{
			return new ImageItem();
		}
	}

	#endregion // ImageItemCollection

	#region ImageItemBinding

	/// <summary>
	/// The data fields whose values the images of a bound WebImageViewer take.
	/// </summary>
	public class ImageItemBinding : DataBinding
	{
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[TypeConverter(typeof(DataSourceViewSchemaConverter))]
		public string ImageUrlField
		{
			get { return GetField("ImageUrl"); }
			set { SetField("ImageUrl", value); }
		}

		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[TypeConverter(typeof(DataSourceViewSchemaConverter))]
		public string AltTextField
		{
			get { return GetField("AltText"); }
			set { SetField("AltText", value); }
		}
	}

	#endregion // ImageItemBinding
}
