/*
 * Runs an ASP.NET AJAX slider control that hands its state, styling, post data and client script
 * to a RunBot built on first use, while a SliderRenderer built on first use writes its markup.
 * Through the page life cycle the control registers for postback in OnInit and registers itself
 * with the page's ScriptManager in OnPreRender. In Render it writes the markup first and then its
 * script descriptors. View state is a Triplet of the base state, the client events' state and the
 * RunBot's state, saved and loaded in that order.
 */
#region using directives

using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Globalization;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.Web.UI.Framework;
using Infragistics.Web.UI.Framework.AppStyling;

#endregion

namespace Infragistics.Web.UI.WebControls
{
	#region WebSlider

	/// <summary>
	/// A slider: a minus button, the track with its thumb at the start, and a plus button, laid
	/// out along its Orientation. Its work is left to a RunBot (styles, client state, script
	/// descriptor) and its writing to a renderer.
	/// </summary>
	public class WebSlider : WebControl, IControlMain, IPostBackDataHandler, IScriptControl
	{
		/// <summary>
		/// View-state key under which Orientation is stored; if it changes, state saved under the
		/// old key reads as Horizontal.
		/// </summary>
		private const string OrientationID = "o";

		/// <summary>
		/// Assigned only in the RunBot getter, then shared with the renderer, which receives this
		/// same object and its StyleBot.
		/// </summary>
		private RunBot _runBot;
		private RendererBase _renderer;

		public WebSlider()
		{
		}

		[DefaultValue(Orientation.Horizontal)]
		public Orientation Orientation
		{
			// An unset key reads as null, which the nullable cast turns into the Horizontal
			// default, so the default itself is never written to view state.
			get { return (Orientation?)ViewState[OrientationID] ?? Orientation.Horizontal; }
			set { ViewState[OrientationID] = value; }
		}

		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ControlClientEvents ClientEvents
		{
			get
			{
				// SaveViewState and TrackViewState test RunBot.HasClientEvents rather than reading
				// this property, because reading it creates the events object.
				if (RunBot.ClientEvents == null)
					RunBot.ClientEvents = new ControlClientEvents();
				return (ControlClientEvents)RunBot.ClientEvents;
			}
		}

		#region IControlMain

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public RunBot RunBot
		{
			get
			{
				// Built on first use with this control and the WebSlider style-info names; every
				// other member reaches the RunBot through this property.
				if (_runBot == null)
					_runBot = new StyleInfoRunBot(this, StyleInfoNames.WebSlider);
				return _runBot;
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public RendererBase Renderer
		{
			get
			{
				if (_renderer == null)
				{
					// The renderer's control, RunBot and StyleBot links are set once here, before
					// any rendering reads them; SliderRenderer casts the control back to
					// WebSlider.
					_renderer = new SliderRenderer();
					_renderer._control = this;
					_renderer._runBot = RunBot;
					_renderer._styleBot = RunBot.StyleBot;
				}
				return _renderer;
			}
		}

		Control IControlMain.TemplateContainerControl
		{
			get { return this; }
		}

		#endregion // IControlMain

		#region Life cycle

		protected override void OnInit(EventArgs e)
		{
			base.OnInit(e);
			// The StyleBot is initialized before the RunBot, and both before view state is loaded,
			// which ASP.NET does after Init.
			RunBot.StyleBot.HandleOnInit(this);
			RunBot.HandleOnInit(Context);
			// Registering makes the page call LoadPostData on each postback even when no posted
			// field carries this control's UniqueID.
			if (Page != null)
				Page.RegisterRequiresPostBack(this);
		}

		protected override void OnPreRender(EventArgs e)
		{
			base.OnPreRender(e);
			if (!DesignMode)
			{
				ScriptManager manager = ScriptManager.GetCurrent(Page);
				// Outside the designer a ScriptManager is required; without one the control throws
				// instead of rendering without its client script.
				if (manager == null)
					throw new InvalidOperationException(SR.GetString("EX_NoScriptManager"));
				// Registering during PreRender lets the ScriptManager ask this control for
				// GetScriptReferences and GetScriptDescriptors.
				manager.RegisterScriptControl(this);
			}
			RunBot.StyleBot.HandlePreRender();
			RunBot.HandlePreRender();
		}

		/// <summary>
		/// The renderer writes the outer element; script descriptors are registered after it.
		/// </summary>
		protected override void Render(HtmlTextWriter writer)
		{
			RunBot.HandleRenderContents(writer, Renderer);
			RunBot.RegisterScriptDescriptors();
		}

		public bool LoadPostData(string postDataKey, NameValueCollection postCollection)
		{
			// A true result makes the page call RaisePostDataChangedEvent later in the same
			// request.
			return RunBot.HandleLoadPostData(postDataKey, postCollection);
		}

		public void RaisePostDataChangedEvent()
		{
			RunBot.HandleRaisePostDataChangedEvent();
		}

		public IEnumerable<ScriptDescriptor> GetScriptDescriptors()
		{
			// One behavior descriptor of client type ExtenderBase, bound to the element with this
			// ClientID, which the RunBot fills in; as an iterator, this body runs only when the
			// result is enumerated.
			ScriptBehaviorDescriptor descriptor = new ScriptBehaviorDescriptor("ExtenderBase", ClientID);
			descriptor.ID = ClientID;
			RunBot.PopulateScriptDescriptor(descriptor);
			yield return descriptor;
		}

		public IEnumerable<ScriptReference> GetScriptReferences()
		{
			return RunBot.GetScriptReferences();
		}

		#endregion // Life cycle

		#region ViewState

		protected override object SaveViewState()
		{
			// HandleSaveViewState runs before any state is collected; the second slot stays null
			// when there are no client events, so the events object is not created just to be
			// saved.
			RunBot.HandleSaveViewState();
			return new Triplet(base.SaveViewState(),
				RunBot.HasClientEvents ? ((IStateManager)RunBot.ClientEvents).SaveViewState() : null,
				((IStateManager)RunBot).SaveViewState());
		}

		protected override void LoadViewState(object savedState)
		{
			// Slots are read in the order SaveViewState wrote them; going through the ClientEvents
			// property creates the events object when saved events exist.
			Triplet state = (Triplet)savedState;
			base.LoadViewState(state.First);
			if (state.Second != null)
				((IStateManager)ClientEvents).LoadViewState(state.Second);
			if (state.Third != null)
				((IStateManager)RunBot).LoadViewState(state.Third);
		}

		protected override void TrackViewState()
		{
			base.TrackViewState();
			// Client events are tracked only if they already exist, since reading ClientEvents
			// here would create them.
			if (RunBot.HasClientEvents)
				((IStateManager)RunBot.ClientEvents).TrackViewState();
			((IStateManager)RunBot).TrackViewState();
		}

		#endregion // ViewState
	}

	#endregion // WebSlider

	#region SliderRenderer

	/// <summary>
	/// Writes the slider as a div holding the minus button, the track with the thumb and the plus
	/// button: side by side when horizontal, one above the other when vertical, with the images
	/// of that orientation (igsli_MinusH.gif, igsli_ThumbV.gif, ...).
	/// </summary>
	internal class SliderRenderer : RendererBase
	{
		protected internal override void RenderContents(HtmlTextWriter writer)
		{
			WebSlider slider = (WebSlider)Control;
			bool vertical = slider.Orientation == Orientation.Vertical;
			// Chooses the image set: vertical gives igsli_MinusV.gif, igsli_ThumbV.gif and
			// igsli_PlusV.gif, horizontal the H versions.
			string suffix = vertical ? "V.gif" : "H.gif";

			// Attributes and styles gather on the writer until RenderBeginTag, so they must be
			// added before the div is opened; the class joins the Control role's style class with
			// the slider's own CssClass.
			writer.AddAttribute(HtmlTextWriterAttribute.Id, slider.ClientID);
			AddClass(writer, StyleBot.GetStyleClassString((int)StyleInfoCatalog.SliderRoles.Control, slider.CssClass));
			// Only sizes that are set are written, formatted with the invariant culture, so a size
			// such as 1.5em keeps its dot under any server culture.
			if (!slider.Width.IsEmpty)
				writer.AddStyleAttribute(HtmlTextWriterStyle.Width, slider.Width.ToString(CultureInfo.InvariantCulture));
			if (!slider.Height.IsEmpty)
				writer.AddStyleAttribute(HtmlTextWriterStyle.Height, slider.Height.ToString(CultureInfo.InvariantCulture));
			writer.RenderBeginTag(HtmlTextWriterTag.Div);

			RenderImage(writer, StyleInfoCatalog.SliderRoles.Button, "igsli_Minus" + suffix, "Minus", vertical);

			AddClass(writer, StyleBot.GetStyleClassString((int)StyleInfoCatalog.SliderRoles.Track, string.Empty));
			// When vertical, the track is a block between the stacked buttons; when horizontal, it
			// stays inline-block between them on one line.
			writer.AddStyleAttribute(HtmlTextWriterStyle.Display, vertical ? "block" : "inline-block");
			writer.RenderBeginTag(HtmlTextWriterTag.Span);
			RenderImage(writer, StyleInfoCatalog.SliderRoles.Thumb, "igsli_Thumb" + suffix, "Thumb", vertical);
			writer.RenderEndTag();

			RenderImage(writer, StyleInfoCatalog.SliderRoles.Button, "igsli_Plus" + suffix, "Plus", vertical);

			writer.RenderEndTag();
		}

		private void RenderImage(HtmlTextWriter writer, StyleInfoCatalog.SliderRoles role, string fileName, string altText, bool block)
		{
			AddClass(writer, StyleBot.GetStyleClassString((int)role, string.Empty));
			writer.AddAttribute(HtmlTextWriterAttribute.Src, StyleBot.ResolveImageUrl(fileName, true));
			writer.AddAttribute(HtmlTextWriterAttribute.Alt, altText);
			// Vertical images are made blocks so each takes its own line; horizontal ones stay
			// inline.
			if (block)
				writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "block");
			writer.RenderBeginTag(HtmlTextWriterTag.Img);
			writer.RenderEndTag();
		}
	}

	#endregion // SliderRenderer
}
