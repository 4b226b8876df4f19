using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace Infragistics.Web.UI.Design.Resources
{
	/// <summary>
	/// A button drawn with images of this assembly, named by file: its background image, and the
	/// images shown while the mouse is over it, while it is pressed and while it is disabled (each
	/// falls back to the background image). With UseImages off it is a plain button.
	/// </summary>
	public class ImageButton : Button
	{
		private bool _useImages = true;
		private bool _hot;
		private bool _pressed;
		private string _backgroundImageName;
		private string _hotTrackImageName;
		private string _pressedImageName;
		private string _disabledImageName;

		[DefaultValue(true)]
		public bool UseImages
		{
			get { return _useImages; }
			set { _useImages = value; UpdateImage(); }
		}

		[DefaultValue(null)]
		public string BackgroundImageName
		{
			get { return _backgroundImageName; }
			set { _backgroundImageName = value; UpdateImage(); }
		}

		[DefaultValue(null)]
		public string HotTrackImageName
		{
			get { return _hotTrackImageName; }
			set { _hotTrackImageName = value; UpdateImage(); }
		}

		[DefaultValue(null)]
		public string PressedImageName
		{
			get { return _pressedImageName; }
			set { _pressedImageName = value; UpdateImage(); }
		}

		[DefaultValue(null)]
		public string DisabledImageName
		{
			get { return _disabledImageName; }
			set { _disabledImageName = value; UpdateImage(); }
		}

		protected override void OnMouseEnter(EventArgs e)
		{
			_hot = true;
			UpdateImage();
			base.OnMouseEnter(e);
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			_hot = false;
			UpdateImage();
			base.OnMouseLeave(e);
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			_pressed = true;
			UpdateImage();
			base.OnMouseDown(e);
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			_pressed = false;
			UpdateImage();
			base.OnMouseUp(e);
		}

		protected override void OnEnabledChanged(EventArgs e)
		{
			UpdateImage();
			base.OnEnabledChanged(e);
		}

		private void UpdateImage()
		{
			string name = !Enabled ? _disabledImageName : _pressed ? _pressedImageName : _hot ? _hotTrackImageName : null;
			if (string.IsNullOrEmpty(name))
				name = _backgroundImageName;
			Stream stream = _useImages && !string.IsNullOrEmpty(name) ? typeof(ImageButton).Assembly.GetManifestResourceStream(typeof(ImageButton).Namespace + "." + name) : null;
			BackgroundImage = stream == null ? null : Image.FromStream(stream);
		}
	}
}
