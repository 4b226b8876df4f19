// The renderer base shared by the combo and the data-input controls, so that both derive from
// one class.
using System.Text;
using System.Drawing;
using System.Web.UI;

namespace Infragistics.WebUI.Shared
{
	/// <summary>
	/// Summary description for Renderers.
	/// </summary>

	public abstract class RendererBase
	{	

		/// <summary>
		/// Rendering will always output to this object.
		/// </summary>
		internal HtmlTextWriter o;
                                
		/// <summary>
		/// Current level of indent. Level is essentially a third dimension
		/// </summary>
		internal int _level = 0;

		/// <summary>
		/// The number of the inchar to apply per level of indentation.
		/// </summary>
		public int Indentation
		{
			get 
			{
				return this.indentation;
			}
			set 
			{
				indentation = value;
			}
		}

		/// <summary>
		/// This character used to indent.
		/// </summary>
		internal string inchar = "\t";
    
		/// <summary>
		/// This string used to end a line.
		/// </summary>
		internal string newLine = "\r\n";

		/// <summary>
		/// The number of <see cref="inchar"/> to apply per level of indentation.
		/// </summary>
		private int indentation = 3;

		/// <summary>
		/// Renderer constructor
		/// </summary>
		public RendererBase()
		{
		}
		                                                            
		/// <summary>
		/// Bind the render output to the output given in the paramater.
		/// </summary>
		/// <param name="output">HtmlTextWriter to target all output.</param>
		public virtual void Render(HtmlTextWriter output)
		{
			// All of the write helpers use o, so Render must run before any of them, or o is null.
			o = output;
			VisitObjects(output);
		}

		/// <summary>
		/// Writes the rendered object; a renderer that writes through Render overrides this.
		/// </summary>
		/// <param name="o">HtmlTextWriter to target all output.</param>
		public virtual void VisitObjects(HtmlTextWriter o)
		{
		}
                                   
		/// <summary>
		/// Indent and Write
		/// </summary>
		/// <param name="t">string to write</param>
		internal void iw(string t)
		{
			// The indent depth comes from _level, which indent and outdent adjust; nothing stops
			// it from going negative, and wi then writes nothing.
			wi();
			o.Write(t);
		}

		/// <summary>
		/// Write
		/// </summary>
		/// <param name="t">string to write</param>
		internal void w(string t)
		{
			o.Write(t);
		}

		/// <summary>
		/// Write Line
		/// </summary>
		/// <param name="t">string to write</param>
		internal void wl(string t)
		{
			o.Write(t);
			o.Write(this.newLine);
		}

		/// <summary>
		/// Write Line
		/// </summary>
		internal void wl()
		{
			o.Write(this.newLine);
		}

		/// <summary>
		/// Indent and Write Line
		/// </summary>
		/// <param name="t">string to write</param>
		internal void iwl(string t)
		{
			wi();
			wl(t);
		}

		/// <summary>
		/// Increment the indent level by one.
		/// </summary>
		internal void indent()
		{
			_level++;
		}

		/// <summary>
		/// Decrement the indent level by one.
		/// </summary>
		internal void outdent()
		{
			_level--;
		}

		/// <summary>
		/// Output character that we indent with enough times to indent the number
		/// of levels we are currently indented.
		/// </summary>
		internal void wi()
		{
			for (int indent=0;indent<_level;indent++)
			{
                                // Output character that we indent with enough times to indent the number of levels we are currently indented.
				o.Write(inchar);
			}                                                   
		}

              
		/// <summary>
		/// Translates a level into a margin value for setting style properties.
		/// </summary>
		/// <param name="level">Integer representing the number of indented levels</param>
		/// <returns>A string of format "margin-left:[x];" where x is set to the <see cref="Indentation"/> property times the level.</returns>
		internal string writeMargin(int level)
		{
			// For level 2 with Indentation 3, this returns "margin-left:6;", with no unit
			// appended.
			int insetMargin = (level)*Indentation;
			StringBuilder sb = new StringBuilder();;
			// A zero or negative Indentation produces an empty string rather than a margin.
			if (Indentation>0) 
			{
				sb.Append("margin-left:");
				sb.Append(insetMargin.ToString());
				sb.Append(";");
			}
			return sb.ToString();
		}

		/// <summary>
		/// Converts an integer to a hexidecimal representation.
		/// </summary>
		/// <param name="val">Value to convert.</param>
		/// <returns>A hex string.</returns>
		internal string tohex(int val)
		{
			// The mask starts at the lowest nibble and moves up 4 bits per step, so exactly 6 hex
			// digits are produced and the alpha byte is dropped.
			int i=0xf;
			string s="";
			char[] c ={'0','1','2','3','4','5','6','7','8','9','A','B','C','D','E','F'};
			for (int x=0;x<6;x++)
			{
				// The nibble is shifted back down to 0..15 to index the table, and the digit is
				// prepended, so the output is most-significant first. For example, ARGB 0xFF336699
				// gives "336699".
				s=c[(val&i)>>(4*x)].ToString()+s;
				i=i<<4;
			}
			return s;
		}

		/// <summary>
		/// Converts a com	solor to a hexidecimal value.
		/// </summary>
		/// <param name="c">com color.</param>
		/// <returns>A hex string.</returns>
		internal string toWebColor(System.Drawing.Color c)
		{
            // Transparent has no RGB form, so its name is returned instead, and the caller gets
            // text with no hex digits.
            if ( c == Color.Transparent)
                return c.Name;
            else
                return tohex(c.ToArgb());
		}
	}
}
