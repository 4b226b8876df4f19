using System;
using System.Web.UI;
using System.Text;
using System.Drawing;
using System.Web;
using System.Web.UI.WebControls;
using Infragistics.WebUI.Shared;

namespace Infragistics.WebUI.WebCombo
{
	/// <summary>
	/// Summary description for Renderers.
	/// </summary>
	abstract internal class ComboRendererBase : RendererBase
	{
                      
        internal RenderProps rp;

        // user defined rendering

        /// <summary>
        /// Returns the JavaScript that supports the client-side 
        /// behavior of the control in general. This does not contain child-specific
        /// functions but uses rendered c-sharp to define child-specific behavior. 
        /// </summary>
        public abstract string RenderGeneralJavaScript();

        /// <summary>
        /// Returns any c-sharp defined parent-child specific javascript.
        /// </summary>
        /// <returns></returns>
        public abstract string RenderSpecificJavaScript();                 

		/// <summary>
		/// Constructor of the base renderer for the combos.
		/// </summary>
		/// <param name="rp">Rendering parameters.</param>
		internal ComboRendererBase(RenderProps rp)
		{
			this.rp = rp;
		}

		/// <summary>
		/// Overload that calls the complete <see cref="writeStyles(System.Web.UI.WebControls.Style,string)"/> method and passes in a space, as a default for the newLine parameter.
		/// </summary>
		/// <param name="style">The style object to base this on.</param>
		/// <returns>A complete styles string.</returns>
		protected string writeStyles(System.Web.UI.WebControls.Style style)
		{
			// The newLine passed here is the renderer's field ("\r\n" by default), not a space.
			return writeStyles(style,newLine);
		}

       private bool hasColor(Color c)
        {
            // An unset color (Color.Empty) is skipped, so the style emits no rule for it.
            return !(c.IsEmpty);
        }

        /// <summary>
        /// Take a style object and writes out the styles which belong to it
        /// for example background, border, etc. but ignores styles such as
        /// padding, that are associated with other things.
        /// </summary>
        /// <param name="style"></param>
        /// <param name="newLine"></param>
        /// <returns></returns>
        protected string writeStyles(System.Web.UI.WebControls.Style style, string newLine)
        {
            // Create a string to return.
            StringBuilder sb = new StringBuilder();

            // If no object was passed
            if (style == null) 
                return sb.ToString();

            //  We always write the font. This is because
            //  font is a default for the combo. If it is not set
            //  we want to set the default to null.
            sb.Append(writeFont(style.Font,newLine));

            // Take all the styles in a Style object and 
            // build a string with all the styles and values

            {
                // background
                if ( this.hasColor(style.BackColor) )
                {
                    // Transparent is checked first because tohex would reduce it to an opaque
                    // "000000"-style value without alpha.
                    if (style.BackColor == Color.Transparent)
                    {
                        sb.Append(" background-Color:transparent;");                    
                        sb.Append(newLine);
                    }
                    else
                    {
                        string val=tohex(style.BackColor.ToArgb());
                        sb.Append(" background:#");
                        sb.Append(val);
                        sb.Append(";");
                        sb.Append(newLine);
                    }                   
                }

                // border
                if ( this.hasColor(style.BorderColor) )
                {
                    string borderColorValue=tohex(style.BorderColor.ToArgb());
                    sb.Append(" border-color:#");
                    sb.Append(borderColorValue);
                    sb.Append(";");
                    sb.Append(newLine);
                }
                // text color
                if ( this.hasColor(style.ForeColor) )
                {
                    string textColorValue=tohex(style.ForeColor.ToArgb());
                    sb.Append(" color:#");
                    sb.Append(textColorValue);
                    sb.Append(";");
                    sb.Append(newLine);
                }
                
                // border style
                if (style.BorderStyle != System.Web.UI.WebControls.BorderStyle.NotSet)
                {
                    string borderStyle=borderStyleToString(style.BorderStyle);
                    sb.Append(" border-style:");
                    sb.Append(borderStyle);
                    sb.Append(";");
                    sb.Append(newLine);
                }

                // border size (width)
                if (style.BorderWidth != System.Web.UI.WebControls.Unit.Empty)
                {
                    sb.Append(" border-width:");
                    sb.Append(style.BorderWidth.ToString());
                    sb.Append(";");
                    sb.Append(newLine);
                }  
            
                // Explicit width
                if (style.Width != System.Web.UI.WebControls.Unit.Empty)
                {
                    sb.Append(" width:");
                    sb.Append(style.Width.ToString());
                    sb.Append(";");
                    sb.Append(newLine);
                }

                // Eplicit Height
                if (style.Height != System.Web.UI.WebControls.Unit.Empty)
                {
                    sb.Append(" height:");
                    sb.Append(style.Height.ToString());
                    sb.Append(";");
                    sb.Append(newLine);
                }
            }

            // Return the string.
			return sb.ToString();
		}
        
        /// <summary>
        /// Write the font style string.
        /// </summary>
        /// <param name="font">Font info object.</param>
        /// <param name="newLine">Delimiter used separate items.</param>
        /// <returns>A font style string.</returns>
        protected string writeFont(System.Web.UI.WebControls.FontInfo font, string newLine)
        {
            // Font is written even when the style sets nothing, in which case it contributes "".
            string font_Style_String = "";
            //  Write the font information - we don't spit out anything unless its set consistent with parent child
			if ( font.Name != null && font.Name.Length > 0 )
				font_Style_String += " font-family:" + font.Name + "; " + newLine;
			
			if ( font.Size != FontUnit.Empty )
				font_Style_String += " font-size:" + font.Size.ToString() + "; " + newLine;
			
			// Normal weight is written only when a family is set, so a named font resets any
			// inherited bold.
			if (font.Bold)font_Style_String += " font-weight:bold; " + newLine;
			else if ( font.Name != null && font.Name.Length > 0 )
                font_Style_String += " font-weight:normal;" + newLine;

			if (font.Italic)font_Style_String += " font-style:italic;" + newLine;

			// All set decorations share one text-decoration rule, for example "text-decoration:
			// underline overline;".
			if (font.Underline || font.Overline || font.Strikeout)
			{
				font_Style_String += " text-decoration:";

				if (font.Underline) font_Style_String += " underline";
				if (font.Overline) font_Style_String += " overline";
				if (font.Strikeout) font_Style_String += " line-through";
				
				font_Style_String += ";" + newLine;
			}
            
            return font_Style_String;
        }


		/// <summary>
		/// Convert a custom enum to a css string. Here for implementing BorderStyle (which we support) and removing Style.BorderStyle.
		/// </summary>
		/// <param name="bs">BorderStyle</param>
		/// <returns>A string with the name of the border style in lowercase.</returns>
		protected string borderStyleToString(System.Web.UI.WebControls.BorderStyle bs)
		{
			switch (bs)
			{
				// NotSet and any unknown value map to "", so callers must check for NotSet before
				// writing the rule.
				case System.Web.UI.WebControls.BorderStyle.NotSet: return "";
				case System.Web.UI.WebControls.BorderStyle.None: return "none";
				case System.Web.UI.WebControls.BorderStyle.Dashed: return "dashed";
				case System.Web.UI.WebControls.BorderStyle.Dotted: return "dotted";
				case System.Web.UI.WebControls.BorderStyle.Groove: return "groove";
				case System.Web.UI.WebControls.BorderStyle.Double: return "double";
				case System.Web.UI.WebControls.BorderStyle.Inset: return "inset";
				case System.Web.UI.WebControls.BorderStyle.Outset: return "outset";
				case System.Web.UI.WebControls.BorderStyle.Ridge: return "ridge";
				case System.Web.UI.WebControls.BorderStyle.Solid: return "solid";
				default: return "";
			}
		}

		/// <summary>
		/// Write the Selected column hidden form element containing the WhereCondition.
		/// </summary>
		internal void writeHiddenDataField()
		{
			// Don't need to do this in design mode
			if (rp.combo.IsDesign)
					return;
			
			// The posted SelectWhere value is echoed back prefixed with its key and a \x0002
			// separator; when none was posted, the field is empty.
			string selectWhere = (rp.combo.PostedData["SelectWhere"] != null) ? "SelectWhere\x0002" + (string)rp.combo.PostedData["SelectWhere"] : string.Empty;
			// The value is attribute-encoded, and the id is the client ID while the name is
			// rp.Name, which is the key the value posts back under.
			iw("<input type=\"hidden\" id=\""+rp.combo.ClientID+"\" name=\""+rp.Name+"\" value=\"" + HttpUtility.HtmlAttributeEncode(selectWhere) + "\">");
		}


		/// <summary>
		/// Given a custom image, returns a valid image path for the image.
		/// </summary>
		/// <param name="image">The path of the custom image to resolve.</param>
		/// <returns>The path of the image with the full image directory information.</returns>
		internal string resolveImage(string image)
		{
			// A null image yields "", never a path.
			if (image==null) return "";
			
			// A root-relative path or a full URL is returned unchanged, as are paths starting
			// with "./" or "../".
			int lastSlash=image.LastIndexOf("/"); // see if it's already a relative or absolute URL path
			if (image.StartsWith("/") || image.IndexOf(":") != -1 || image.StartsWith("./") || image.StartsWith("../"))
				return  image;
			
				// handle the image passed without specified any path
			if (rp.ImageDirectory!=null && rp.ImageDirectory.Length>0)
			{
				// When an image directory is set, any path part is removed and only the file name
				// is kept, so "img/a.gif" becomes the directory plus "a.gif".
				if (lastSlash!=-1) image=image.Substring(lastSlash+1,image.Length-lastSlash-1);
                return Infragistics.WebUI.Shared.Util.ClientScript.ResolveImageDirectory(rp.ImageDirectory , rp.combo) + image;
			}
			else if (lastSlash==-1)
                return Infragistics.WebUI.Shared.Util.ClientScript.ResolveImageDirectory("", rp.combo) + image;
			else return  image;
		}
	} // class ComboRenderer
} // namespace
