/*
 * Shows a row of images that are either added to Items or bound from a data source. ItemBinding is
 * an ImageItemBinding, and the base class's binding creates each item through CreateItem and puts
 * it in the collection that CreateItemsCollection returns, which is Items. View state pairs the
 * control's own state with the state of Items. ImageViewerRenderer writes the markup from Items.
 */
#region using directives

using System;
using System.ComponentModel;
using System.Globalization;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.Web.UI.Framework;
using Infragistics.Web.UI.Framework.AppStyling;
using Infragistics.Web.UI.Framework.Data;
using DataBinding = Infragistics.Web.UI.Framework.Data.DataBinding;

#endregion

namespace Infragistics.Web.UI.ListControls
{
	#region WebImageViewer

	/// <summary>
	/// Shows a row of images, given as Items or bound from a data source through ItemBinding.
	/// </summary>
	[Designer("Infragistics.Web.UI.Design.ImageViewerDesigner, Web.UI.Design")]
	[LicenseProvider(typeof(UltraLicenseProvider))]
	[UltraLicense("WebImageViewer")]
	public class WebImageViewer : ListControl
	{
		/// <summary>
		/// Created on first read of Items and never replaced, so bound and declared items share one
		/// collection.
		/// </summary>
		private ImageItemCollection _items;

		public WebImageViewer()
		{
		}

		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ImageItemCollection Items
		{
			get
			{
				if (_items == null)
				{
					_items = new ImageItemCollection(this);
					// Items created after the control starts tracking view state begin tracking at
					// once, so their later changes are also saved.
					if (IsTrackingViewState)
						((IStateManager)_items).TrackViewState();
				}
				return _items;
			}
		}

		protected override DataBinding CreateItemBinding()
		{
			// Lets the binding take ImageUrlField and AltTextField, not just the base DataBinding
			// fields.
			return new ImageItemBinding();
		}

		protected internal override ObjectCollection CreateItemsCollection(CollectionUIObject item)
		{
			return Items;
		}

		protected internal override CollectionUIObject CreateItem()
		{
			return new ImageItem();
		}

		/// <summary>
		/// Empties the same Items collection that data binding fills.
		/// </summary>
		protected override void ClearDataItems()
		{
			Items.Clear();
		}

		public override void EnsureTemplates()
		{
			foreach (ImageItem item in Items)
				item.EnsureTemplate();
		}

		protected override RendererBase CreateRenderer()
		{
			return new ImageViewerRenderer();
		}

		#region ViewState

		protected override object SaveViewState()
		{
			// Always a Pair, even when both halves are null, because LoadViewState casts to Pair
			// without a check.
			return new Pair(base.SaveViewState(), ((IStateManager)Items).SaveViewState());
		}

		protected override void LoadViewState(object savedState)
		{
			Pair state = (Pair)savedState;
			base.LoadViewState(state.First);
			// A null second half leaves Items as it is.
			if (state.Second != null)
				((IStateManager)Items).LoadViewState(state.Second);
		}

		protected override void TrackViewState()
		{
			// Reading Items creates the collection if needed, so Items is tracking from then on.
			base.TrackViewState();
			((IStateManager)Items).TrackViewState();
		}

		#endregion // ViewState
	}

	#endregion // WebImageViewer

	#region ImageViewerRenderer

	/// <summary>
	/// Writes the viewer as a div with an img for each item, followed by the item's template, with
	/// the class strings of the style set.
	/// </summary>
	internal class ImageViewerRenderer : RendererBase
	{
		protected internal override void RenderContents(HtmlTextWriter writer)
		{
			WebImageViewer viewer = (WebImageViewer)Control;

			writer.AddAttribute(HtmlTextWriterAttribute.Id, viewer.ClientID);
			AddClass(writer, StyleBot.GetStyleClassString((int)StyleInfoCatalog.SharedRoles.Control, viewer.CssClass));
			if (!viewer.Width.IsEmpty)
				writer.AddStyleAttribute(HtmlTextWriterStyle.Width, viewer.Width.ToString(CultureInfo.InvariantCulture));
			if (!viewer.Height.IsEmpty)
				writer.AddStyleAttribute(HtmlTextWriterStyle.Height, viewer.Height.ToString(CultureInfo.InvariantCulture));
			writer.RenderBeginTag(HtmlTextWriterTag.Div);

			// Worked out once before the loop, because every item gets the same class string.
			string itemClass = StyleBot.GetStyleClassString((int)StyleInfoCatalog.SharedRoles.Item, string.Empty);
			foreach (ImageItem item in viewer.Items)
			{
				AddClass(writer, itemClass);
				writer.AddAttribute(HtmlTextWriterAttribute.Src, StyleBot.ResolveImageUrl(item.ImageUrl, true));
				writer.AddAttribute(HtmlTextWriterAttribute.Alt, item.AltText);
				writer.RenderBeginTag(HtmlTextWriterTag.Img);
				writer.RenderEndTag();
				// The template is written right after its img, inside the outer div.
				if (item.HasTemplate)
					item.TemplateContainer.RenderControl(writer);
			}

			writer.RenderEndTag();
		}
	}

	#endregion // ImageViewerRenderer
}
