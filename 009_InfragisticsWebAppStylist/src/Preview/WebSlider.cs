/*
 * Wraps a slider control for styling previews. The slider built in the constructor supplies the
 * category name, style info and type list. Rendering builds two new sliders, one horizontal and
 * one vertical, and places them side by side in a one-row table after a script manager.
 * DefaultImageInfo lists four state images for each of six parts: the minus button, plus button
 * and thumb, in each orientation.
 */
using System;
using System.Web.UI;
using System.Windows.Forms;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Infragistics.Web.UI.Framework.AppStyling;

namespace Infragistics.Web.AppStylist.Preview
{
	/// <summary>
	/// Description of AppStylable_WebSlider.
	/// </summary>
	public class WebSlider : BaseControl, Infragistics.Web.UI.ISupportAppStylist
	{
		/// <summary>
		/// This slider supplies the type and the base lookups; it is never added to a form.
		/// </summary>
		private Infragistics.Web.UI.WebControls.WebSlider slider;

		public WebSlider() : base()
		{
			// SetupControl runs here so that the base-derived members work as soon as the object
			// exists.
			slider = new Infragistics.Web.UI.WebControls.WebSlider();

			// NOTE: I expect this would be called by the client of the class
			SetupControl(slider);
		}
	
		#region ISupportAppStylist Members
		AppStyleInfo Infragistics.Web.UI.ISupportAppStylist.StyleInfo
		{
			get { return StyleInfo; }
		}

		void Infragistics.Web.UI.ISupportAppStylist.AddControlsToFormForRender(HtmlForm form)
		{
			// setup scriptmanager and add to form
			ScriptManager scriptManager = new ScriptManager();
			// The ScriptManager is added before the table that holds the sliders, so the page has
			// one for their client script.
			form.Controls.Add(scriptManager);
			
			// setup horizontal slider
			Infragistics.Web.UI.WebControls.WebSlider hSlider = new Infragistics.Web.UI.WebControls.WebSlider();
			hSlider.ID = "WebSlider1";
			hSlider.Width = Unit.Pixel(300);
			hSlider.Height = Unit.Pixel(150);
			// The client initialize function has to be defined by script loaded on the page.
			hSlider.ClientEvents.Initialize = "WebSlider1_Init";

			// setup vertical slider
			Infragistics.Web.UI.WebControls.WebSlider vSlider = new Infragistics.Web.UI.WebControls.WebSlider();
			vSlider.ID = "WebSlider2";
			// The vertical slider is tall and narrow, 150 by 425 pixels, the reverse of the
			// horizontal one's 300 by 150.
			vSlider.Orientation = System.Web.UI.WebControls.Orientation.Vertical;
			vSlider.Width = Unit.Pixel(150);
			vSlider.Height = Unit.Pixel(425);
			// It reuses the horizontal slider's handler name, so one client function receives the
			// init event of both sliders.
			vSlider.ClientEvents.Initialize = "WebSlider1_Init";

			// The layout is a single row with two cells: the horizontal slider on the left, and on
			// the right a line break followed by the vertical slider.
			HtmlTable table1 = new HtmlTable();
			
			HtmlTableRow row1 = new HtmlTableRow();
			
			HtmlTableCell hCell = new HtmlTableCell();
			HtmlTableCell vCell = new HtmlTableCell();
			
			// Rows and cells are attached inside the table, and only the table itself is added to
			// the form.
			table1.Controls.Add(row1);

			row1.Controls.Add(hCell);
			row1.Controls.Add(vCell);

			hCell.Controls.Add(hSlider);
			// The break literal pushes the vertical slider down one line within its cell.
			vCell.Controls.Add(new LiteralControl("<BR/>"));
			vCell.Controls.Add(vSlider);

			form.Controls.Add(table1);
		}
	
		string Infragistics.Web.UI.ISupportAppStylist.CategoryName
		{
			get { return CategoryName; }
		}
	
		string Infragistics.Web.UI.ISupportAppStylist.EmbeddedCssFileDir
		{
			get { return EmbeddedCssFileDir; }
		}
	
		/// <summary>
		/// Returns an empty array rather than null.
		/// </summary>
		string[] Infragistics.Web.UI.ISupportAppStylist.EmbeddedBGImageNames
		{
			get 
			{ 
				// NOTE: not all controls use these images
				return new string[0];
			}
		}
	
		string Infragistics.Web.UI.ISupportAppStylist.EmbeddedBGImagesDir
		{
			get { return EmbeddedBGImagesDir; }
		}

		/// <summary>
		/// There are 24 entries, four per part. The minus and plus buttons use Button, Hover,
		/// Pressed and Disabled, while the thumbs use Focus in place of Disabled. The group label
		/// names the part and orientation, as in ("Focus", "igsli_ThumbFocusV.gif", "Thumb
		/// Vertical").
		/// </summary>
		Triplet[] Infragistics.Web.UI.ISupportAppStylist.DefaultImageInfo
		{
			get 
			{ 
				// NOTE: ideally populated from file?
				return new Triplet[]
				{
					new Triplet("Button", "igsli_MinusH.gif", "Minus Horizontal"),
     				new Triplet("Hover", "igsli_MinusHoverH.gif", "Minus Horizontal"),
     				new Triplet("Pressed", "igsli_MinusPressH.gif", "Minus Horizontal"),
     				new Triplet("Disabled", "igsli_MinusDisableH.gif", "Minus Horizontal"),
				
					new Triplet("Button", "igsli_PlusH.gif", "Plus Horizontal"),
     				new Triplet("Hover", "igsli_PlusHoverH.gif", "Plus Horizontal"),
     				new Triplet("Pressed", "igsli_PlusPressH.gif", "Plus Horizontal"),
     				new Triplet("Disabled", "igsli_PlusDisableH.gif", "Plus Horizontal"),
				
					new Triplet("Button", "igsli_ThumbH.gif", "Thumb Horizontal"),
     				new Triplet("Hover", "igsli_ThumbHoverH.gif", "Thumb Horizontal"),
     				new Triplet("Pressed", "igsli_ThumbPressH.gif", "Thumb Horizontal"),
     				new Triplet("Focus", "igsli_ThumbFocusH.gif", "Thumb Horizontal"),
				
					new Triplet("Button", "igsli_MinusV.gif", "Minus Vertical"),
     				new Triplet("Hover", "igsli_MinusHoverV.gif", "Minus Vertical"),
     				new Triplet("Pressed", "igsli_MinusPressV.gif", "Minus Vertical"),
     				new Triplet("Disabled", "igsli_MinusDisableV.gif", "Minus Vertical"),
				
					new Triplet("Button", "igsli_PlusV.gif", "Plus Vertical"),
     				new Triplet("Hover", "igsli_PlusHoverV.gif", "Plus Vertical"),
     				new Triplet("Pressed", "igsli_PlusPressV.gif", "Plus Vertical"),
     				new Triplet("Disabled", "igsli_PlusDisableV.gif", "Plus Vertical"),
				
					new Triplet("Button", "igsli_ThumbV.gif", "Thumb Vertical"),
     				new Triplet("Hover", "igsli_ThumbHoverV.gif", "Thumb Vertical"),
     				new Triplet("Pressed", "igsli_ThumbPressV.gif", "Thumb Vertical"),
     				new Triplet("Focus", "igsli_ThumbFocusV.gif", "Thumb Vertical")
     			};
     		}
     	}
	
		string Infragistics.Web.UI.ISupportAppStylist.DefaultImageEmbeddedDir
		{
			get { return DefaultImageEmbeddedDir; }
		}
	
		string Infragistics.Web.UI.ISupportAppStylist.ShortcutScriptFilePath
		{
			get { return ShortcutScriptFilePath; }
		}
		
		System.Collections.Generic.List<Type> Infragistics.Web.UI.ISupportAppStylist.ControlTypes
		{
			get 
			{
				System.Collections.Generic.List<Type> list = new System.Collections.Generic.List<Type>();
				// Holds only the constructor slider's type, so the list has one entry.
				list.Add(slider.GetType());
				return list;
			}
		}
		
		/// <summary>
		/// Null means no options panel, unlike the grid wrapper, which returns one.
		/// </summary>
		System.Windows.Forms.UserControl Infragistics.Web.UI.ISupportAppStylist.CanvasOptions
		{
			get { return null; }
		}
		#endregion
	}
}
