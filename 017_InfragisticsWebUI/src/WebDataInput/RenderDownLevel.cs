using System;
using System.Web.UI;

using Infragistics.WebUI;
using Infragistics.WebUI.Shared;


namespace Infragistics.WebUI.WebDataInput
{
	/// <summary>
	///   <para> Initial renderer that generates an INPUT tag (type='text') based on the associated WebTextEdit
	///    control.  ( If the WebTextEdit control is in password mode, an INPUT (type='password') tag is generated instead. )
	///    The value, title, id, name, readonly, disabled and tabindex attributes are taken from the control.</para>
	/// </summary>
	/// <seealso cref="Infragistics.WebUI.WebDataInput.WebTextEdit"/>
	/// <seealso cref="Infragistics.WebUI.WebDataInput.WebDateTimeEdit"/>
	internal class RenderDownLevel : RendererBase
	{

		/// <summary>
		/// Internal variable for the owner control property.
		/// </summary>
		internal WebTextEdit owner;

		/// <summary>
		/// Constructor for the renderer.
		/// </summary>
		/// <param name="owner">Instance of the owner  WebTextEdit control this renderer is created for and will be rendering content.</param>
		internal RenderDownLevel( WebTextEdit owner )
		{
			this.owner = owner;
		}

		/// <summary>
		/// Method to render the  style Body of HTML that occurs before the object definition.
		/// </summary>
		/// <param name="o">Reference to the HTML text writer onto which the content is rendered.</param>
		public override void VisitObjects(HtmlTextWriter o)
		{
			wl();
			// Start Of Code For HTML Object - INPUT
			iw(owner.PasswordMode ? @"<input type=""password""" : @"<input type=""text""");
			
			// The client text goes through ToElementValue before being placed inside the quoted
			// value attribute, and the attribute is left out entirely when the text is empty.
			string val = WebTextEdit.ToElementValue(owner.GetClientText());
			
			if (val.Length > 0)
			{
				w(" value=\"");
				w(val);
				w("\"");
			}

			val = owner.ToolTip;

			// For Section 508 compliance a title is always written, using the client text when
			// no ToolTip is set, so the field has an accessible description (none in password mode).
			if ( val.Length > 0 || owner.Section508Compliant )
			{
				if ( val.Length == 0 )
					val = owner.GetClientText();

				w(" title=\"");
				w(WebTextEdit.ToElementValue(val));
				w("\"");
			}

			// The same client ID is used for id and name, so the posted form field can be matched
			// back to the control by that name.
			w(" id=\"");
			w(owner.htmlID);
			w("\" name=\"");
			w(owner.htmlID);
			w("\"");

			if ( owner.ReadOnly )
				w(" readonly");

			if ( ! owner.EnabledWithParents )
				w(" disabled");

			// A TabIndex of 0 is left out so the browser keeps its default tab order.
			if (owner.TabIndex != 0)
			{
				w(" tabindex=\"");
				w(owner.TabIndex.ToString());
				w("\"");
			}

			wl(">");
			// End Of Code For HTML Object - INPUT
		}

	}
}
