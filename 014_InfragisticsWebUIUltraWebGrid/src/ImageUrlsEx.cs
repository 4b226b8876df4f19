using System;
using System.Web.UI;

using Infragistics.WebUI.Shared;
using Infragistics.WebUI.Shared.Util;
using Infragistics.WebUI.WebControls;

namespace Infragistics.WebUI.UltraWebGrid
{
	/// <summary>
	/// The image settings of a grid: the image directory and one image for each image the grid
	/// shows, with their view state. ImageUrls passes its properties through to it.
	/// </summary>
	public class ImageUrlsEx : WebComponentBase
	{
		private const string ImageDirectoryID = "ImageDirectory";

		/// <summary>
		/// The grid whose page and designer the images belong to; null until the grid sets it.
		/// </summary>
		internal UltraWebGrid grid;

		private readonly SimpleImage[] images = new SimpleImage[19];

		public ImageUrlsEx()
		{
			for (int i = 0; i < this.images.Length; i++)
				this.images[i] = new SimpleImage();
		}

		/// <summary>
		/// The directory that images given by a file name alone, and the images left unset, are
		/// taken from. Null when none is set.
		/// </summary>
		public string ImageDirectory
		{
			get { return (string)this.ViewState[ImageDirectoryID]; }
			set { this.ViewState[ImageDirectoryID] = value; }
		}

		public SimpleImage CollapseImage { get { return this.images[0]; } }
		public SimpleImage ExpandImage { get { return this.images[1]; } }
		public SimpleImage NewRowImage { get { return this.images[2]; } }
		public SimpleImage CurrentRowImage { get { return this.images[3]; } }
		public SimpleImage CurrentEditRowImage { get { return this.images[4]; } }
		public SimpleImage GroupByImage { get { return this.images[5]; } }
		public SimpleImage UnGroupByImage { get { return this.images[6]; } }
		public SimpleImage GroupDownArrowImage { get { return this.images[7]; } }
		public SimpleImage GroupUpArrowImage { get { return this.images[8]; } }
		public SimpleImage SortAscendingImage { get { return this.images[9]; } }
		public SimpleImage SortDescendingImage { get { return this.images[10]; } }
		public SimpleImage BlankImage { get { return this.images[11]; } }
		public SimpleImage RowLabelBlankImage { get { return this.images[12]; } }
		public SimpleImage GridCornerImage { get { return this.images[13]; } }
		public SimpleImage FixedHeaderOffImage { get { return this.images[14]; } }
		public SimpleImage FixedHeaderOnImage { get { return this.images[15]; } }
		public SimpleImage FilterImage { get { return this.images[16]; } }
		public SimpleImage FilterAppliedImage { get { return this.images[17]; } }
		public SimpleImage FilterEqualsImage { get { return this.images[18]; } }

		/// <summary>
		/// The URL an image is shown with. img is the image's own setting, defImg the file name of
		/// the grid's built-in image that stands in for it when it is unset. With no image
		/// directory the built-in image is served from this assembly's resources once the grid is
		/// on a page; otherwise the file name is looked up in the image directory. A file name
		/// alone is placed in the image directory, any other URL is resolved against the grid.
		/// </summary>
		internal string LocalImgPath(string img, string defImg)
		{
			if (img == null || img.Length == 0)
			{
				if ((this.ImageDirectory == null || this.ImageDirectory.Length == 0) && this.grid != null && this.grid.Page != null)
					return this.grid.Page.ClientScript.GetWebResourceUrl(typeof(UltraWebGrid), ImageUrls.IMG_Path + defImg);
				img = defImg;
			}
			if (img.IndexOfAny(new char[] { '/', '\\', ':', '~' }) < 0 && !img.StartsWith("."))
				return ClientScript.ResolveImageDirectory(this.ImageDirectory, this.grid) + img;
			if (this.grid != null && this.grid.Page != null)
				return this.grid.ResolveUrl(img);
			return img;
		}

		/// <summary>
		/// Restores the defaults: no image directory and no image set.
		/// </summary>
		public void Reset()
		{
			this.ImageDirectory = ImageUrls.imageDirectoryDefault;
			foreach (SimpleImage image in this.images)
				image.Reset();
		}

		protected override void TrackViewState()
		{
			base.TrackViewState();
			foreach (SimpleImage image in this.images)
				((IStateManager)image).TrackViewState();
		}

		/// <summary>
		/// Saves the directory and each image's state in one array; null when none has changed.
		/// </summary>
		protected override object SaveViewState()
		{
			object[] state = new object[this.images.Length + 1];
			state[0] = base.SaveViewState();
			for (int i = 0; i < this.images.Length; i++)
				state[i + 1] = ((IStateManager)this.images[i]).SaveViewState();
			return Array.TrueForAll(state, delegate(object item) { return item == null; }) ? null : state;
		}

		protected override void LoadViewState(object savedState)
		{
			object[] state = savedState as object[];
			if (state == null)
				return;
			base.LoadViewState(state[0]);
			for (int i = 0; i < this.images.Length; i++)
				((IStateManager)this.images[i]).LoadViewState(state[i + 1]);
		}
	}
}
