/*
 * Holds the spin-button settings of a WebTextEdit as typed properties backed by a lazily created
 * StateBag, so the values can travel with the page's view state across postbacks. Each getter
 * reads its one-letter key and falls back to a fixed default when the key is missing or holds
 * another type. Each setter writes its key unchanged, except SpeedUpRate, which clamps. The
 * IStateManager members pass load, save and tracking calls through to that bag, and only values
 * set after tracking starts are marked dirty and saved. HasData compares each public property with
 * its default to tell whether anything was customized.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Infragistics.WebUI.WebDataInput
{
	/// <summary>
	///		A class containing information about the spin buttons associated with a <see cref="Infragistics.WebUI.WebDataInput.WebTextEdit">WebTextEdit</see>.
	/// </summary>
	public class SpinButtons : IStateManager
	{
		/// <summary>
		///		Initializes a new instance of the spin buttons for the given <see cref="Infragistics.WebUI.WebDataInput.WebTextEdit">WebTextEdit</see> control.
		/// </summary>
		internal SpinButtons( WebTextEdit owner, bool trackViewState )
		{
			// store the owner of this instance
			this.owner = owner;

			// Tracking from construction means every value set afterwards is marked dirty in the
			// bag and included by SaveViewState; with false, tracking waits for the owner to call
			// TrackViewState.
			if ( trackViewState )
				( (IStateManager)this ).TrackViewState();
		}

		/// <summary>
		///		Gets the <see cref="Infragistics.WebUI.WebDataInput.WebTextEdit">WebTextEdit</see> control that owns this instance.
		/// </summary>
		[ Browsable( false ), DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden ) ]
		private WebTextEdit Owner { get { return this.owner; } }

		#region Delta

		/// <summary>
		/// Shared by the Delay attribute, the Delay getter's fallback and HasData, so all three
		/// stay in agreement when it changes.
		/// </summary>
		private const int DefDelay = 200;

		/// <summary>
		/// The default is a double literal so it matches the property's type, and it equals the
		/// getter's fallback of 1 so designer default checks and HasData agree.
		/// </summary>
		[ DefaultValue( 1d ),
		NotifyParentProperty( true ),
		LocalizedDescription("LD_SpinButtons_Delta") ]
		public double Delta
		{
			get
			{
				// A missing key, or a value boxed as another type such as int, fails the type test
				// and yields 1.
				object result = ViewState[ DeltaID ];
				if ( result is double )
					return (double)result;

				return 1;
			}
			set
			{
				ViewState[ DeltaID ] = value;
			}
		}

		#endregion //Delta

		#region DefaultTriangleImages

		[ DefaultValue( DefaultTriangleImages.Normal ),
		NotifyParentProperty( true ),
		LocalizedDescription("LD_SpinButtons_DefaultTriangleImages") ]
		public DefaultTriangleImages DefaultTriangleImages
		{
			get
			{
				object o = ViewState[ DefaultTriangleImagesID ];

				// A missing key gives Normal, the same value HasData treats as unchanged.
				return o is DefaultTriangleImages ? (DefaultTriangleImages)o : DefaultTriangleImages.Normal;
			}
			set
			{
				ViewState[ DefaultTriangleImagesID ] = value;
			}
		}

		#endregion //DefaultTriangleImages

		#region Display

		[ DefaultValue( ButtonDisplay.None ),
		NotifyParentProperty( true ),
		LocalizedDescription("LD_SpinButtons_Display") ]
		public ButtonDisplay Display
		{
			get
			{
				object result = ViewState[ DisplayID ];
				if ( result is ButtonDisplay )
					return (ButtonDisplay)result;

				// None is also what HasData treats as unset, and what ToString then reports.
				return ButtonDisplay.None;
			}
			set
			{
				ViewState[ DisplayID ] =  value;
			}
		}

		#endregion //Display
		
		#region Delay

		/// <summary>
		/// Uses the constant so the attribute cannot drift from the getter's fallback of 200.
		/// </summary>
		[ DefaultValue( DefDelay ),
		NotifyParentProperty( true ),
		LocalizedDescription("LD_SpinButtons_Delay") ]
		public int Delay
		{
			get
			{
				object result = ViewState[ DelayID ];
				// Only a boxed int counts; anything else returns DefDelay.
				if ( result is int )
					return (int)result;

				return DefDelay;
			}
			set
			{
				ViewState[ DelayID ] =  value;
			}
		}

		#endregion //Delay

		#region LowerButtonDisabledImageUrl

		[ DefaultValue( "" ),
		NotifyParentProperty( true ),
		Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),
		UrlProperty(),
		LocalizedDescription("LD_SpinButtons_LowerButtonDisabledImageUrl") ]
		public string LowerButtonDisabledImageUrl
		{
			get
			{
				object result = ViewState[ LowerButtonDisabledImageUrlID ];
				// Null, an empty string and a non-string entry all come back as an empty string,
				// so callers such as HasData can read Length without a null check; every URL and
				// tooltip getter below follows the same rule.
				if ( result is string && ((string)result).Length > 0)
					return (string)result;

				return "";
			}
			set
			{
				// Storing an empty string reads back the same as never setting the value.
				ViewState[ LowerButtonDisabledImageUrlID ] =  value;
			}
		}

		#endregion //LowerButtonDisabledImageUrl

		#region LowerButtonHoverImageUrl

		[ DefaultValue( "" ),
		NotifyParentProperty( true ),
		Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),
		UrlProperty(),
		LocalizedDescription("LD_SpinButtons_LowerButtonHoverImageUrl") ]
		public string LowerButtonHoverImageUrl
		{
			get
			{
				object result = ViewState[ LowerButtonHoverImageUrlID ];
				if ( result is string && ((string)result).Length > 0)
					return (string)result;

				return "";
			}
			set
			{
				ViewState[ LowerButtonHoverImageUrlID ] =  value;
			}
		}

		#endregion //LowerButtonHoverImageUrl

		#region LowerButtonImageUrl

		[ DefaultValue( "" ),
		NotifyParentProperty( true ),
		Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),
		UrlProperty(),
		LocalizedDescription("LD_SpinButtons_LowerButtonImageUrl") ]
		public string LowerButtonImageUrl
		{
			get
			{
				object result = ViewState[ LowerButtonImageUrlID ];
				if ( result is string && ((string)result).Length > 0)
					return (string)result;

				return "";
			}
			set
			{
				ViewState[ LowerButtonImageUrlID ] =  value;
			}
		}

		#endregion //LowerButtonImageUrl

		#region LowerButtonPressedImageUrl

		[ DefaultValue( "" ),
		NotifyParentProperty( true ),
		Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),
		UrlProperty(),
		LocalizedDescription("LD_SpinButtons_LowerButtonPressedImageUrl") ]
		public string LowerButtonPressedImageUrl
		{
			get
			{
				object result = ViewState[ LowerButtonPressedImageUrlID ];
				if ( result is string && ((string)result).Length > 0)
					return (string)result;

				return "";
			}
			set
			{
				ViewState[ LowerButtonPressedImageUrlID ] =  value;
			}
		}

		#endregion //LowerButtonPressedImageUrl

		#region LowerButtonTooltip

		[ DefaultValue( "" ),
		NotifyParentProperty( true ),
		LocalizedDescription("LD_SpinButtons_LowerButtonTooltip") ]
		public string LowerButtonTooltip
		{
			get
			{
				object result = ViewState[ LowerButtonTooltipID ];
				if ( result is string && ((string)result).Length > 0)
					return (string)result;

				return "";
			}
			set
			{
				ViewState[ LowerButtonTooltipID ] =  value;
			}
		}

		#endregion //LowerButtonTooltip

		#region SpeedUpRate

		/// <summary>
		/// The default of 3 lies inside the setter's clamped range, and HasData compares against
		/// the same 3.
		/// </summary>
		[ DefaultValue( 3 ),
		NotifyParentProperty( true ),
		LocalizedDescription("LD_SpinButtons_SpeedUpRate") ]
		public int SpeedUpRate
		{
			get
			{
				object result = ViewState[ SpeedUpRateID ];
				if ( result is int )
					return (int)result;

				return 3;
			}
			set
			{
				// Out-of-range input is clamped, not rejected: setting 10 stores 6 and setting -5
				// stores -3, so any value written through this setter stays within -3 to 6.
				if ( value < -3 )
					value = -3;
				if ( value > 6 )
					value = 6;
				ViewState[ SpeedUpRateID ] =  value;
			}
		}

		#endregion //SpeedUpRate

		#region SpinOnArrowKeys

		[ DefaultValue( true ),
		NotifyParentProperty( true ),
		LocalizedDescription("LD_SpinButtons_SpinOnArrowKeys") ]
		public bool SpinOnArrowKeys
		{
			get
			{
				object result = ViewState[ SpinOnArrowKeysID ];
				if ( result is bool )
					return (bool)result;

				// Defaults to true, so HasData reports a change only when it is false.
				return true;
			}
			set
			{
				ViewState[ SpinOnArrowKeysID ] =  value;
			}
		}

		#endregion //SpinOnArrowKeys

		#region SpinOnReadOnly

		[ DefaultValue( false ),
		NotifyParentProperty( true ),
		LocalizedDescription("LD_SpinButtons_SpinOnReadOnly") ]
		public bool SpinOnReadOnly
		{
			get
			{
				object result = ViewState[ SpinOnReadOnlyID ];
				if ( result is bool )
					return (bool)result;

				return false;
			}
			set
			{
				ViewState[ SpinOnReadOnlyID ] =  value;
			}
		}

		#endregion //SpinOnReadOnly

		#region SpinOnlyOneField

		[ DefaultValue( false ),
		NotifyParentProperty( true ),
		LocalizedDescription("LD_SpinButtons_SpinOnlyOneField") ]
		public bool SpinOnlyOneField
		{
			get
			{
				object result = ViewState[ SpinOnlyOneFieldID ];
				if ( result is bool )
					return (bool)result;

				return false;
			}
			set
			{
				ViewState[ SpinOnlyOneFieldID ] =  value;
			}
		}

		#endregion //SpinOnlyOneField

		#region EnsureFocus

		[ DefaultValue( false ),
		NotifyParentProperty( true ),
		LocalizedDescription("LD_SpinButtons_EnsureFocus") ]
		public bool EnsureFocus
		{
			get
			{
				object result = ViewState[ EnsureFocusID ];
				if ( result is bool )
					return (bool)result;

				return false;
			}
			set
			{
				ViewState[ EnsureFocusID ] =  value;
			}
		}

		#endregion //EnsureFocus

		#region UpperButtonDisabledImageUrl

		[ DefaultValue( "" ),
		NotifyParentProperty( true ),
		Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),
		UrlProperty(),
		LocalizedDescription("LD_SpinButtons_UpperButtonDisabledImageUrl") ]
		public string UpperButtonDisabledImageUrl
		{
			get
			{
				object result = ViewState[ UpperButtonDisabledImageUrlID ];
				if ( result is string && ((string)result).Length > 0)
					return (string)result;

				return "";
			}
			set
			{
				ViewState[ UpperButtonDisabledImageUrlID ] =  value;
			}
		}

		#endregion //UpperButtonDisabledImageUrl

		#region UpperButtonHoverImageUrl

		[ DefaultValue( "" ),
		NotifyParentProperty( true ),
		Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),
		UrlProperty(),
		LocalizedDescription("LD_SpinButtons_UpperButtonHoverImageUrl") ]
		public string UpperButtonHoverImageUrl
		{
			get
			{
				object result = ViewState[ UpperButtonHoverImageUrlID ];
				if ( result is string && ((string)result).Length > 0)
					return (string)result;

				return "";
			}
			set
			{
				ViewState[ UpperButtonHoverImageUrlID ] =  value;
			}
		}

		#endregion //UpperButtonHoverImageUrl

		#region UpperButtonImageUrl

		[ DefaultValue( "" ),
		NotifyParentProperty( true ),
		Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),
		UrlProperty(),
		LocalizedDescription("LD_SpinButtons_UpperButtonImageUrl") ]
		public string UpperButtonImageUrl
		{
			get
			{
				object result = ViewState[ UpperButtonImageUrlID ];
				if ( result is string && ((string)result).Length > 0)
					return (string)result;

				return "";
			}
			set
			{
				ViewState[ UpperButtonImageUrlID ] =  value;
			}
		}

		#endregion //UpperButtonImageUrl

		#region UpperButtonPressedImageUrl

		[ DefaultValue( "" ),
		NotifyParentProperty( true ),
		Editor("Infragistics.WebUI.Design.FilePathUIEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),
		UrlProperty(),
		LocalizedDescription("LD_SpinButtons_UpperButtonPressedImageUrl") ]
		public string UpperButtonPressedImageUrl
		{
			get
			{
				object result = ViewState[ UpperButtonPressedImageUrlID ];
				if ( result is string && ((string)result).Length > 0)
					return (string)result;

				return "";
			}
			set
			{
				ViewState[ UpperButtonPressedImageUrlID ] =  value;
			}
		}

		#endregion //UpperButtonPressedImageUrl

		#region UpperButtonTooltip

		[ DefaultValue( "" ),
		NotifyParentProperty( true ),
		LocalizedDescription("LD_SpinButtons_UpperButtonTooltip") ]
		public string UpperButtonTooltip
		{
			get
			{
				object result = ViewState[ UpperButtonTooltipID ];
				if ( result is string && ((string)result).Length > 0)
					return (string)result;

				return "";
			}
			set
			{
				ViewState[ UpperButtonTooltipID ] =  value;
			}
		}

		#endregion //UpperButtonTooltip

		#region Width

		/// <summary>
		/// The empty string converts to Unit.Empty, matching the getter's fallback, so an unset
		/// width counts as default.
		/// </summary>
		[ DefaultValue( typeof( Unit ),"" ),
		NotifyParentProperty( true ),
		LocalizedDescription("LD_SpinButtons_Width") ]
		public Unit Width
		{
			get
			{
				object result = ViewState[ WidthID ];
				if ( result is Unit )
					return (Unit)result;

				return Unit.Empty;
			}
			set
			{
				ViewState[ WidthID ] =  value;
			}
		}

		#endregion //Width

		/// <summary>
		///		Returns a string representation of this instance of <see cref="Infragistics.WebUI.WebDataInput.SpinButtons">SpinButtons</see>.
		/// </summary>
		/// <returns>A String contianing the a string representation of this instance of <see cref="Infragistics.WebUI.WebDataInput.SpinButtons">SpinButtons</see>.</returns>
		public override string ToString() 
		{
			// Reports only the Display mode, for example "None" when nothing was set; the other
			// settings are not included.
			return this.Display.ToString();
		}

		/// <summary>
		/// Returns true at the first property that differs from the default its getter falls back
		/// to, and false only when all twenty match. Each getter goes through ViewState, so calling
		/// this creates an empty bag if none existed yet. A new property needs a check here using
		/// the same default as its getter, or a customized value will be missed.
		/// </summary>
		internal bool HasData() 
		{
				if ( this.LowerButtonImageUrl.Length > 0 )
					return true;

				if ( this.LowerButtonHoverImageUrl.Length > 0 )
					return true;

				if ( this.LowerButtonPressedImageUrl.Length > 0 )
					return true;

				if ( this.LowerButtonDisabledImageUrl.Length > 0 )
					return true;

				if ( this.UpperButtonImageUrl.Length > 0 )
					return true;
					
				if ( this.UpperButtonHoverImageUrl.Length > 0 )
					return true;

				if ( this.UpperButtonPressedImageUrl.Length > 0 )
					return true;

				if ( this.UpperButtonDisabledImageUrl.Length > 0 )
					return true;

				if ( this.UpperButtonTooltip.Length > 0 )
					return true;

				if ( this.LowerButtonTooltip.Length > 0 )
					return true;

				if ( this.Delay != DefDelay )
					return true;
				
				// Exact double comparison: a Delta of 1.0 counts as default, while 0.9999 counts
				// as changed.
				if ( this.Delta != 1 )
					return true;
				
				if ( this.SpeedUpRate != 3 )
					return true;
				
				if ( !this.SpinOnArrowKeys )
					return true;
				
				if ( this.SpinOnReadOnly )
					return true;
				
				if ( this.SpinOnlyOneField )
					return true;
					
				if ( this.EnsureFocus )
					return true;
					
				// Judged by IsEmpty rather than by a value, so any set width, even zero pixels,
				// counts as changed.
				if ( !this.Width.IsEmpty )
					return true;
								
				if ( this.DefaultTriangleImages != DefaultTriangleImages.Normal )
					return true;

				if ( this.Display != ButtonDisplay.None )
					return true;


			return false;
		}


		#region IStateManager Implementations

		/// <summary>
		///		Clears the contents of the <see cref="Infragistics.WebUI.WebDataInput.SpinButtons">SpinButtons</see> instance.
		/// </summary>
		public void Reset() 
		{
			// With no bag there is nothing to clear, and testing the field avoids creating one
			// through the ViewState property.
			if (this.viewState == null) 
			{
				return;
			}

			// The tracking flag is left as it was; after clearing, every getter returns its
			// default.
			this.viewState.Clear();
		}

		bool IStateManager.IsTrackingViewState 
		{
			get 
			{
				return this.isTrackingViewState;
			}
		}

		void IStateManager.LoadViewState(object savedState) 
		{
			// A null saved state means nothing was persisted, so all properties keep their
			// defaults.
			if (savedState != null)
			{
				((IStateManager)this.ViewState).LoadViewState(savedState);
			}
		}

		object IStateManager.SaveViewState() 
		{
			// Tests the field rather than the property, so an instance that was never given a
			// value returns null instead of creating an empty bag just to save it.
			if (this.viewState != null)
			{
				return ((IStateManager)this.viewState).SaveViewState();
			}

			return null;
		}

		void IStateManager.TrackViewState() 
		{
			// The flag is set first so a bag created later by the ViewState getter starts tracking
			// too; an existing bag is told to track at once.
			this.isTrackingViewState = true;

			if (this.viewState != null)
				((IStateManager)this.viewState).TrackViewState();
		}

		/// <summary>
		/// StateBag instance used to maintain this control's state between postbacks.
		/// </summary>
		/// <value>
		/// Represents the StateBag containing the serializble data that is used
		/// by the Web control to maintain its state between postbacks. This property is
		/// read only.
		/// </value>
		/// <remarks>
		/// <seealso cref="System.Web.UI.StateBag">StateBag</seealso>
		/// </remarks>
		[ Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden) ]
		internal StateBag ViewState 
		{
			get 
			{
				if ( this.viewState == null ) 
				{
					// The false argument keeps key lookups case-sensitive.
					this.viewState = new StateBag( false );

					// A bag created after tracking began must track as well, or values set from
					// then on would not be marked dirty and would be left out of SaveViewState.
					if ( this.isTrackingViewState )
						((IStateManager)this.viewState).TrackViewState();
				}

				return this.viewState;
			}
		} 

		#endregion

		private WebTextEdit owner;
		/// <summary>
		/// Remembers tracking even before the bag exists, so the lazily created bag can pick it up.
		/// </summary>
		private bool isTrackingViewState;
		/// <summary>
		/// Null until first access through ViewState, which Reset and SaveViewState treat as having
		/// nothing to do.
		/// </summary>
		private	StateBag viewState;

		#region Property ID

		/// <summary>
		/// Each key names one property's slot in the bag and must be unique; renaming a key means
		/// state saved under the old key is no longer read back.
		/// </summary>
		private const string LowerButtonImageUrlID			= "A";
		private const string LowerButtonHoverImageUrlID		= "B";
		private const string LowerButtonPressedImageUrlID	= "C";
		private const string LowerButtonDisabledImageUrlID	= "D";
		private const string UpperButtonImageUrlID			= "E";
		private const string UpperButtonHoverImageUrlID		= "F";
		private const string UpperButtonPressedImageUrlID	= "G";
		private const string UpperButtonDisabledImageUrlID	= "H";

		private const string DefaultTriangleImagesID		= "K";
		private const string DisplayID						= "L";
		private const string WidthID						= "M";
		private const string DeltaID						= "N";
		private const string SpinOnArrowKeysID				= "O";
		private const string DelayID						= "P";
		private const string SpeedUpRateID					= "R";
		private const string SpinOnReadOnlyID				= "S";
		private const string LowerButtonTooltipID			= "T";
		private const string UpperButtonTooltipID			= "U";
		private const string SpinOnlyOneFieldID				= "W";
		private const string EnsureFocusID					= "X";

		#endregion //Property ID

	}
}
