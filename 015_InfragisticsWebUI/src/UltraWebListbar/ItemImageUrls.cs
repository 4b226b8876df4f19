using System.Web.UI;
using System.ComponentModel;
using System.Collections;

using Infragistics.WebUI.Shared;
using Infragistics.WebUI.WebControls;

namespace Infragistics.WebUI.UltraWebListbar
{
	/// <summary>
	/// Encapsulates the image properties of an item.
	/// </summary>
	public class ItemImageUrls : IStateManager
	{

		private bool _isTrackingViewState;
		private StateBag _viewState;
		private SimpleImage _defaultImage;
		private SimpleImage _selectedImage;

		/// <summary>
		/// Constructor.
		/// </summary>
		public ItemImageUrls(){}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="isTrackingViewState">Indicates if the control is tracking ViewState changes.</param>
		public ItemImageUrls( bool isTrackingViewState )
		{
			this._isTrackingViewState = isTrackingViewState;
		}

		/// <summary>
		/// Gets the <see cref="Infragistics.WebUI.WebControls.SimpleImage"/> object that contains the settings of the default image.
		/// </summary>
		[LocalizedDescriptionAttribute("LD_Item_P_Image"),
		TypeConverter(typeof(ExpandableObjectConverter)),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		PersistenceMode(PersistenceMode.InnerProperty),		
		DefaultValue(""),
		NotifyParentProperty(true)]
		public SimpleImage DefaultImage
		{
			get 
			{ 
				if( this._defaultImage == null)
				{
					// Created on first access. If this object is already tracking, the new image
					// tracks too, so changes made to it get saved.
					this._defaultImage = new SimpleImage( null );
					if ( ((IStateManager)this).IsTrackingViewState)
						((IStateManager)this._defaultImage).TrackViewState();
				}
				return this._defaultImage;
			}			
		}
		
		/// <summary>
		/// Gets the <see cref="Infragistics.WebUI.WebControls.SimpleImage"/> object that contains the settings of the image used when the item is selected.
		/// </summary>
		[LocalizedDescriptionAttribute("LD_Item_P_SelectedImage"),
		TypeConverter(typeof(ExpandableObjectConverter)),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		PersistenceMode(PersistenceMode.InnerProperty),		
		DefaultValue(""),
		NotifyParentProperty(true)]
		public SimpleImage SelectedImage
		{
			get
			{
				if( this._selectedImage == null)
				{
					this._selectedImage = new SimpleImage( null );
					if ( ((IStateManager)this).IsTrackingViewState)
						((IStateManager)this._selectedImage).TrackViewState();
				}
				return this._selectedImage;
			}			
		}

		/// <summary>
		/// As opposed to Visible, this tells the designer not to show the property.		
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual bool ShouldSerialize()
		{			
			// True only when an image that has actually been created needs serializing. Untouched
			// images add nothing to the page markup.
			return (_defaultImage != null && _defaultImage.ShouldSerialize()) || (_selectedImage != null && _selectedImage.ShouldSerialize());			
		}


		/// <summary>
		/// Resets the control.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void Reset()
		{			
			// Clears both images and the bag but leaves the tracking flag as it is.
			if(_defaultImage != null)
				_defaultImage.Reset();	

			if(_selectedImage != null)
				_selectedImage.Reset();
			
			if (this._viewState != null)
				_viewState.Clear();
		}

		/// <summary>
		/// Gets the StateBag object containing information about the state of this instance.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		protected StateBag ViewState
		{
			get
			{
				if ( this._viewState == null )
				{
					this._viewState = new StateBag();
					if ( this._isTrackingViewState )
						((IStateManager)this._viewState).TrackViewState();
				}
				return this._viewState;
			}
		}		

#region IStateManager Interface Implementations

		bool IStateManager.IsTrackingViewState
		{
			get{ return this._isTrackingViewState; }
		}

		void IStateManager.LoadViewState( object savedState )
		{
			if( savedState != null )
				this.OnLoadViewState( savedState ); 
		}

		object IStateManager.SaveViewState()
		{									
			// create the state array
			object[] states = ((ArrayList)OnSaveViewState(new ArrayList())).ToArray();
			// Counts the non-null slots. When all three are null the whole state is returned as
			// null, so the parent stores a null slot instead of an empty array.
			int numNonNull = states.Length;
			for(int i=0;i<states.Length;i++)
			{
				if(states[i] == null)numNonNull--;
			}
			if(numNonNull == 0)
			{
				return null;
			}
						
			return states;
		}

		void IStateManager.TrackViewState()
		{
			this._isTrackingViewState = true;
			this.OnTrackViewState();
		}
		#endregion

#region OnEvents

		/// <summary> 
		/// Called when the object starts tracking ViewState changes.
		/// </summary>
		protected virtual void OnTrackViewState()
		{
			if( this._viewState != null )
				((IStateManager)this._viewState).TrackViewState();

			if( this._defaultImage != null )
				((IStateManager)this._defaultImage).TrackViewState();

			if( this._selectedImage != null)
				((IStateManager)this._selectedImage).TrackViewState();
		}

		/// <summary>
		/// Called when the object is loading the ViewState.
		/// </summary>
		/// <param name="savedState">The state of the object.</param> 
		protected virtual void OnLoadViewState( object savedState )
		{			
			object[] states = savedState as object[];

			// State with fewer than three entries is ignored without error. Entries past the third
			// are ignored too.
			if( states != null && states.Length >= 3 )
			{
				if( states[0] != null )
					((IStateManager)this.ViewState).LoadViewState( states[0] );
				if( states[1] != null)
					((IStateManager)this.DefaultImage).LoadViewState(states[1]);
				if( states[2] != null )
					((IStateManager)this.SelectedImage).LoadViewState(states[2]);
			}
		}

		/// <summary>		
		/// Called when the object is saving  the ViewState.
		/// </summary>
		/// <param name="stateList">An <see cref="ArrayList"/> object that contains all of the ViewState info for this object.</param>
		/// <returns>stateList with the contents of this class added.</returns>
		protected virtual System.Collections.IList OnSaveViewState(System.Collections.IList stateList)
		{
			object viewState = null;

			// An empty bag contributes a null entry, but the slot is still added so the image
			// entries keep positions 1 and 2.
			if( this.ViewState.Count > 0)
				viewState = ((IStateManager)this.ViewState).SaveViewState();
			stateList.Add(viewState);

			object defaultImage = null;
			if( this._defaultImage != null)
				defaultImage = ((IStateManager)this._defaultImage).SaveViewState();
			stateList.Add(defaultImage);

			object selectedImage = null;
			if( this._selectedImage != null)
				selectedImage = ((IStateManager)this._selectedImage).SaveViewState();
			stateList.Add(selectedImage);			

			return stateList;
		}
#endregion

		/// <summary>
		/// Marks only the images dirty. The object's own bag keeps its dirty flags as they are.
		/// </summary>
		internal void SetDirty()
		{						
			if (this._defaultImage != null)
				this._defaultImage.SetDirty();

			if (this._selectedImage != null)
				this._selectedImage.SetDirty();
		}
	}
}
