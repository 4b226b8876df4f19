// Stand-in for the maker's Windows Forms appearance objects (Win.Appearance and its kin): the
// colours, font, image and alignment that a control takes from it.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win
{
	public enum DefaultableBoolean
	{
		Default,
		True,
		False
	}

	public enum ImageBackgroundStyle
	{
		Default,
		Centered,
		Stretched,
		Tiled
	}

	public enum UIElementButtonStyle
	{
		Default,
		Button,
		Flat
	}

	/// <summary>
	/// Margins kept unstretched when a background image is stretched.
	/// </summary>
	public class ImageBackgroundStretchMargins
	{
		public ImageBackgroundStretchMargins(int left, int top, int right, int bottom)
		{
			Left = left;
			Top = top;
			Right = right;
			Bottom = bottom;
		}

		public int Left { get; }
		public int Top { get; }
		public int Right { get; }
		public int Bottom { get; }
	}

	/// <summary>
	/// Font settings; the "AsString" members take "True", "False" or "Default".
	/// </summary>
	public class FontData
	{
		public string Name { get; set; }
		public float SizeInPoints { get; set; }
		public string BoldAsString { get; set; }
		public string ItalicAsString { get; set; }
		public string StrikeoutAsString { get; set; }
		public string UnderlineAsString { get; set; }

		/// <summary>
		/// The font these settings make from a base font.
		/// </summary>
		public Font ToFont(Font baseFont)
		{
			FontStyle style = baseFont.Style;
			style = Apply(style, FontStyle.Bold, BoldAsString);
			style = Apply(style, FontStyle.Italic, ItalicAsString);
			style = Apply(style, FontStyle.Strikeout, StrikeoutAsString);
			style = Apply(style, FontStyle.Underline, UnderlineAsString);
			return new Font(string.IsNullOrEmpty(Name) ? baseFont.FontFamily.Name : Name, SizeInPoints > 0 ? SizeInPoints : baseFont.SizeInPoints, style);
		}

		private static FontStyle Apply(FontStyle style, FontStyle flag, string value)
		{
			if (string.Equals(value, "True", StringComparison.OrdinalIgnoreCase))
				return style | flag;
			if (string.Equals(value, "False", StringComparison.OrdinalIgnoreCase))
				return style & ~flag;
			return style;
		}
	}

	/// <summary>
	/// Look of a control or item.
	/// </summary>
	public class Appearance
	{
		private readonly FontData fontData = new FontData();

		public Color BackColor { get; set; }
		public Color BackColor2 { get; set; }
		public Color BorderColor { get; set; }
		public Color ForeColor { get; set; }
		public Cursor Cursor { get; set; }
		public virtual object Image { get; set; }
		public Image ImageBackground { get; set; }
		public ImageBackgroundStretchMargins ImageBackgroundStretchMargins { get; set; }
		public ImageBackgroundStyle ImageBackgroundStyle { get; set; }
		public string TextHAlignAsString { get; set; }
		public string TextVAlignAsString { get; set; }

		public FontData FontData
		{
			get { return fontData; }
		}

		/// <summary>
		/// Gives a control the colours, cursor, font and background image that are set here.
		/// </summary>
		public void ApplyTo(Control control)
		{
			if (!BackColor.IsEmpty)
				control.BackColor = BackColor;
			if (!ForeColor.IsEmpty)
				control.ForeColor = ForeColor;
			if (Cursor != null)
				control.Cursor = Cursor;
			if (ImageBackground != null)
			{
				control.BackgroundImage = ImageBackground;
				control.BackgroundImageLayout = ImageBackgroundStyle == ImageBackgroundStyle.Tiled ? ImageLayout.Tile : ImageLayout.Stretch;
			}
			if (!string.IsNullOrEmpty(FontData.Name) || FontData.SizeInPoints > 0 || FontData.BoldAsString != null || FontData.ItalicAsString != null
				|| FontData.StrikeoutAsString != null || FontData.UnderlineAsString != null)
				control.Font = FontData.ToFont(control.Font);
		}

		/// <summary>
		/// The content alignment that TextHAlignAsString and TextVAlignAsString name.
		/// </summary>
		public ContentAlignment TextAlign(ContentAlignment current)
		{
			string h = TextHAlignAsString, v = TextVAlignAsString;
			if (string.IsNullOrEmpty(h) && string.IsNullOrEmpty(v))
				return current;
			int col = string.Equals(h, "Center", StringComparison.OrdinalIgnoreCase) ? 1 : string.Equals(h, "Right", StringComparison.OrdinalIgnoreCase) ? 2 : 0;
			int row = string.Equals(v, "Middle", StringComparison.OrdinalIgnoreCase) ? 1 : string.Equals(v, "Bottom", StringComparison.OrdinalIgnoreCase) ? 2 : 0;
			// ContentAlignment values go 1, 2, 4 along a row and x16 down the rows.
			return (ContentAlignment)((1 << col) << (4 * row));
		}
	}
}
