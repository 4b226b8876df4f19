using System;
using System.Collections;
using System.ComponentModel;
using System.Web.UI;

namespace Infragistics.WebUI.WebControls
{
	/// <summary>
	/// Implemented by an owner that places images given by a bare file name in its image directory.
	/// </summary>
	public interface IProvideImageDirectoryResolution
	{
		/// <summary>
		/// The URL of the image directory, ending in "/".
		/// </summary>
		string ResolveImageDirectory();
	}

	/// <summary>
	/// An image given by its URL, kept in its own StateBag, that renders as an img tag.
	/// </summary>
	public class SimpleImage : IStateManager
	{
		private const string UrlID = "Url";

		private IProvideImageDirectoryResolution imageUrlResolutionProvider;
		private bool isTrackingViewState;
		private StateBag viewState;

		public SimpleImage()
		{
		}

		/// <param name="imageUrlResolutionProvider">resolves bare image names; may be null</param>
		public SimpleImage(IProvideImageDirectoryResolution imageUrlResolutionProvider)
		{
			this.imageUrlResolutionProvider = imageUrlResolutionProvider;
		}

		/// <param name="imageUrlResolutionProvider">resolves bare image names; may be null</param>
		/// <param name="isTrackingViewState">true when the owner already tracks its view state</param>
		public SimpleImage(IProvideImageDirectoryResolution imageUrlResolutionProvider, bool isTrackingViewState)
			: this(imageUrlResolutionProvider)
		{
			if (isTrackingViewState)
				((IStateManager)this).TrackViewState();
		}

		/// <summary>
		/// The URL of the image.
		/// </summary>
		[DefaultValue(""), UrlProperty, NotifyParentProperty(true)]
		public string Url
		{
			get
			{
				object url = this.ViewState[UrlID];
				return url is string ? (string)url : string.Empty;
			}
			set { this.ViewState[UrlID] = value; }
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		protected StateBag ViewState
		{
			get
			{
				if (this.viewState == null)
				{
					this.viewState = new StateBag(false);
					if (this.isTrackingViewState)
						((IStateManager)this.viewState).TrackViewState();
				}
				return this.viewState;
			}
		}

		/// <summary>
		/// True when the image has a URL to persist.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual bool ShouldSerialize()
		{
			return this.Url.Length > 0;
		}

		/// <summary>
		/// True when no URL is set.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual bool IsEmpty()
		{
			return this.Url.Length == 0;
		}

		/// <summary>
		/// Clears every setting.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void Reset()
		{
			if (this.viewState != null)
				this.viewState.Clear();
		}

		/// <summary>
		/// Marks every stored value dirty, so the whole bag is saved.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void SetDirty()
		{
			if (this.viewState != null)
			{
				ICollection keys = this.viewState.Keys;
				foreach (string key in keys)
					this.viewState.SetItemDirty(key, true);
			}
		}

		/// <summary>
		/// The URL written to the img tag: a bare file name is placed in the provider's image
		/// directory, any other URL is kept.
		/// </summary>
		protected virtual string ResolveUrl()
		{
			string url = this.Url;
			if (this.imageUrlResolutionProvider != null && url.Length > 0 && url.IndexOfAny(new char[] { '/', '\\', ':', '~' }) < 0 && !url.StartsWith("."))
				return this.imageUrlResolutionProvider.ResolveImageDirectory() + url;
			return url;
		}

		/// <summary>
		/// Writes the image as an img tag. Derived images add their attributes in
		/// OnRenderAdditionalProperties.
		/// </summary>
		public virtual void Render(HtmlTextWriter writer)
		{
			writer.AddAttribute(HtmlTextWriterAttribute.Src, this.ResolveUrl());
			this.OnRenderAdditionalProperties(writer);
			writer.RenderBeginTag(HtmlTextWriterTag.Img);
			writer.RenderEndTag();
		}

		/// <summary>
		/// Adds attributes and styles to the img tag before it is written.
		/// </summary>
		protected virtual void OnRenderAdditionalProperties(HtmlTextWriter writer)
		{
		}

		bool IStateManager.IsTrackingViewState
		{
			get { return this.isTrackingViewState; }
		}

		void IStateManager.LoadViewState(object savedState)
		{
			if (savedState != null)
				((IStateManager)this.ViewState).LoadViewState(savedState);
		}

		object IStateManager.SaveViewState()
		{
			if (this.viewState != null)
				return ((IStateManager)this.viewState).SaveViewState();
			return null;
		}

		void IStateManager.TrackViewState()
		{
			this.isTrackingViewState = true;
			if (this.viewState != null)
				((IStateManager)this.viewState).TrackViewState();
		}
	}
}
