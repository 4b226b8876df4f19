using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.Web.UI.Framework;
using System.ComponentModel;
using Infragistics.Web.UI;
using System.Security.Permissions;

namespace Infragistics.Web.UI.LayoutControls
{
	/// <summary>
	/// Represents a LayoutPane that will have the specified scrolling and scrollposition.
	/// </summary>
	[System.Web.UI.PersistChildren(false)]
	[System.Web.UI.PersistenceMode(PersistenceMode.InnerProperty)]
	[ToolboxItem(false)]
	public class LayoutPane : CollectionControlObject
	{

		#region Properties

		#region Public

		#region  ScrollLeft - Integer

		/// <summary>
		/// Gets or sets the ScrollLeft property (a whole number) that specifies the left position of the content inside the LayoutPane.
		/// </summary>
		/// <value>A whole number indicating the left position of the content inside the LayoutPane expressed as a value in pixels.</value>
		/// <remarks>
		/// <p class="body">
		/// The initial value is <b>0</b>.
		/// </p>
		/// </remarks>
		[NotifyParentProperty(true)]
		[LocalizedDescription("LD_LayoutPane_P_ScrollLeft")]
		[DefaultValue(0)]
		public int ScrollLeft
		{
			#region ScrollLeft

			// The fallback of 0 must match the DefaultValue attribute, or the designer will treat
			// an unset value as changed and persist it.
			get { return this.GetValue<int>((int)LayoutPaneProperty.ScrollLeft, 0); }

			set { this.SetValue((int)LayoutPaneProperty.ScrollLeft, value); }

			#endregion //ScrollLeft
		}

		#endregion //ScrollLeft

		#region  ScrollTop - Integer

		/// <summary>
		/// Gets or sets the ScrollTop property (a whole number) that specifies the top of the content inside the LayoutPane.
		/// </summary>
		/// <value>A whole number indicating the top position of the content inside the LayoutPane expressed as a value in pixels.</value>
		/// <remarks>
		/// <p class="body">
		/// The initial value is <b>0</b>.
		/// </p>
		/// </remarks>
		[DefaultValue(0)]
		[NotifyParentProperty(true)]
		[LocalizedDescription("LD_LayoutPane_P_ScrollTop")]
		public int ScrollTop
		{
			#region ScrollTop

			// As with ScrollLeft, the fallback of 0 must stay equal to DefaultValue(0).
			get { return this.GetValue<int>((int)LayoutPaneProperty.ScrollTop, 0); }

			set { this.SetValue((int)LayoutPaneProperty.ScrollTop, value); }

			#endregion //ScrollTop
		}

		#endregion //ScrollTop

		#region  ScrollBars - enum

		/// <summary>
		/// Gets or sets the ScrollBars property (Infragistics.Web.UI.Layout.ContentOverflow enumeration) determines whether the LayoutPane has scrollbars are not.
		/// </summary>
		/// <value>A value of the Infragistics.Web.UI.Layout.ContentOverflow enumeration specifying whether the LayoutPane has scrollbars are not.</value>
		/// <remarks>
		/// <p class="body">
		/// The initial value is <b>Auto</b>.
		/// </p>
		/// </remarks>
		[NotifyParentProperty(true)]
		[LocalizedDescription("LD_LayoutPane_P_ScrollBars")]
		[DefaultValue(ContentOverflow.Auto)]
		public ContentOverflow ScrollBars
		{
			#region ScrollBars

			// The Auto fallback must stay equal to DefaultValue(ContentOverflow.Auto). Otherwise
			// an unset pane renders differently from what the designer treats as the default.
			get { return this.GetValue<ContentOverflow>((int)LayoutPaneProperty.ScrollBars, ContentOverflow.Auto); }

			set { this.SetValue((int)LayoutPaneProperty.ScrollBars, value); }

			#endregion //ScrollBars
		}

		#endregion //ScrollBars

		#endregion //Public

		#region Base class overrides


		/// <summary>
		/// Overridden - Returns the number of specific properties supported
		/// </summary>
		protected override int PropCount
		{
			get
			{
				// Count follows ScrollBars, and the enum starts at ScrollLeft = 1, so this returns
				// 4. Any new pane property must be added before Count so the property store stays
				// large enough for every index.
				return (int)LayoutPaneProperty.Count;
			}
		}

		// Maintain the visibility at design-time
		// so the design surface knows what to show.
		//
		/// <summary>
		/// Gets/sets a value indicating whether a server control is rendered as UI on the page.
		/// </summary>
		[NotifyParentProperty(true)]
		public override bool Visible
		{
			get
			{
				// This passes through to the base only so the property can carry
				// NotifyParentProperty. A change made in the designer then marks the owning layout
				// control as modified.
				return base.Visible;
			}

			set
			{
				base.Visible = value;
			}
		}

        /// <summary>
        /// Gets/sets the text displayed when the mouse pointer hovers over the Web server control.
        /// </summary>
        [NotifyParentProperty(true)]
        public override string ToolTip
        {
            // Like the other pass-through overrides below, this adds no behaviour of its own. It
            // exists to carry NotifyParentProperty, so pane edits in the designer reach the
            // parent.
            get { return base.ToolTip; }
            set { base.ToolTip = value; }
        }

        /// <summary>
        /// Gets or sets the CSS class for the web control
        /// </summary>
        /// <remarks>
        /// <p class="body">Returns/sets a value that associates a cascading style sheet (CSS) class applied to the control</p>
        /// </remarks>
        /// <p class="body">Note that the class applied to the control will be applied to the outer most element that corresponds to the control (Wrapper/Outline/Plate) </p>
        /// <p class="note"><b>Note: </b> When specifying a single class name, PLEASE BE SURE it does not match a Tag Name</p>
        [NotifyParentProperty(true)]
        public override String CssClass
        {
            get { return base.CssClass; }
            set { base.CssClass = value; }
        }

        /// <summary>
        /// Overridden. Gets or sets the background color of the control.
        /// </summary>
        /// <value>A <see cref="System.Drawing.Color"/> that represents the color of the background.</value>
        [NotifyParentProperty(true)]
        [Editor("Infragistics.Web.UI.Design.ColorUITypeEditor,Pelvalio.Web.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        public override System.Drawing.Color BackColor
        {
            get { return base.BackColor; }
            set { base.BackColor = value; }
        }

        /// <summary>
        /// Overridden. Gets or sets the foreground color of the control.
        /// </summary>
        /// <value>A <see cref="System.Drawing.Color"/> that represents the color of the foreground.</value>
        [NotifyParentProperty(true)]
        [Editor("Infragistics.Web.UI.Design.ColorUITypeEditor,Pelvalio.Web.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        public override System.Drawing.Color ForeColor
        {
            get { return base.ForeColor; }
            set { base.ForeColor = value; }
        }

        /// <summary>
        /// Overridden. Gets or sets the border color of the control.
        /// </summary>
        /// <value>A <see cref="System.Drawing.Color"/> that represents the color of the border.</value>
        [NotifyParentProperty(true)]
        [Editor("Infragistics.Web.UI.Design.ColorUITypeEditor,Pelvalio.Web.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        public override System.Drawing.Color BorderColor
        {
            get { return base.BorderColor; }
            set { base.BorderColor = value; }   
        }

        /// <summary>
        /// Overridden. Gets or sets the border style of the control.
        /// </summary>
        /// <value>One of the <see cref="System.Web.UI.WebControls.BorderStyle"/> values.</value>
        [NotifyParentProperty(true)]
        public override System.Web.UI.WebControls.BorderStyle BorderStyle
        {
            get { return base.BorderStyle; }
            set { base.BorderStyle = value; }
        }

        /// <summary>
        /// Overridden. Gets or sets the border length of the control.
        /// </summary>
        /// <value>A <see cref="System.Web.UI.WebControls.Unit"/> that represents the length of the border.</value>
        [NotifyParentProperty(true)]
        public override System.Web.UI.WebControls.Unit BorderWidth
        {
            get { return base.BorderWidth; }
            set { base.BorderWidth = value; }
        }

        /// <summary>
        /// Overridden. Gets or sets the width of the control.
        /// </summary>
        /// <value>A <see cref="System.Web.UI.WebControls.Unit"/> that represents the width of the control.</value>
        [NotifyParentProperty(true)]
        public override System.Web.UI.WebControls.Unit Width
        {
            get { return base.Width; }
            set { base.Width = value; }
        }

        /// <summary>
        /// Overridden. Gets or sets the height of the control.
        /// </summary>
		///	<remarks>
		///	<p>This property value will be applied to the control outer
		///	element.</p>
		///	</remarks>
        /// <value>A <see cref="System.Web.UI.WebControls.Unit"/> that represents the height of the control.</value>
        [NotifyParentProperty(true)]
        public override System.Web.UI.WebControls.Unit Height
        {
            get { return base.Height; }
            set { base.Height = value; }
        }

        #endregion //Base class overrides

        #endregion // Properties

        #region Enumerations

		/// <summary>
		/// The Layout specific properties that can be serialized by the control.
		/// </summary>
		protected enum LayoutPaneProperty
		{
			/// <summary>
			/// Specifies the scroll left of the pane.
			/// </summary>
			/// <value>Specified as an integer</value>
			ScrollLeft = 1,

			/// <summary>
			/// Determines the scroll top of the pane.
			/// </summary>
			/// <value>Specified as an integer</value>
			ScrollTop,

			/// <summary>
			/// Determines the scrollbars of the pane.
			/// </summary>
			/// <value>Specified as a ContentOverflow type</value>
			ScrollBars,

			/// <summary>
			/// Indicates the number of supported properties for <see cref="LayoutPane"/>.
			/// </summary>
			Count
		}

        #endregion //Enumerations

		#region Base class overrides

			#region HtmlTextWriterTag

				/// <summary>
				/// Returns <b>Div</b>.
				/// </summary>
				protected override HtmlTextWriterTag TagKey
				{
					get
					{
						// A div makes the pane a block element, and overflow has an effect only on
						// a block-level box like this one.
						return HtmlTextWriterTag.Div;
					}
				}

			#endregion //HtmlTextWriterTag

            #region AddAttributesToRender

				/// <summary>
				/// Modifies the collection of attributes used to write the HTML opening tag
				/// So that the content here is overflowed, the style attribute is cleared of all
				/// other styles, and clipping is basically turned off altogether.
				/// The rendered output is in the following form:
				///		&lt;div style='overflow: {ClientOverflow}'&gt;
				/// </summary>
				protected override void AddAttributesToRender(HtmlTextWriter writer)
				{
					// When this runs for a pane whose Visible is false, display:none keeps the div
					// and its contents out of view while the markup is still written to the page.
					if (!this.Visible)
						writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "none");

					// if the value is Visible then no need to send overflow
					ContentOverflow? overFlow = (this.DesignMode) ? ContentOverflow.Hidden : this.ScrollBars;

					// At design time the overflow is forced to Hidden whatever ScrollBars holds.
					// Visible is skipped because it is the CSS default, so writing it would change
					// nothing. The enum name is written as the CSS value, for example Auto gives
					// "overflow:Auto"; this works only because CSS keywords ignore case, so every
					// ContentOverflow member except Visible must be named after a valid overflow
					// keyword.
					if (overFlow != null && overFlow != ContentOverflow.Visible)
					{
						writer.AddStyleAttribute(HtmlTextWriterStyle.Overflow, ((ContentOverflow)overFlow).ToString());
					}
					// The display and overflow entries are added before the base class adds its
					// own attributes, so both sets land on the same opening div tag.
					base.AddAttributesToRender(writer);
				}

            #endregion //AddAttributesToRender

		#endregion //Base class overrides
	}
}
