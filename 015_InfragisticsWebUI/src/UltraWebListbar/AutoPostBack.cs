using System.ComponentModel;
using System.Web;
using System.Web.UI;
using Infragistics.WebUI.Shared;


namespace Infragistics.WebUI.UltraWebListbar
{
	/// <summary>
	/// AutoPostBack object.
	/// </summary>
	/// <hideinheritance></hideinheritance>
	public class AutoPostBack
	{
		/// <summary>
		/// ViewState keys for the four switches. They share the owner's StateBag, so they must not
		/// collide with other keys the owner stores.
		/// </summary>
		internal const string GroupExpandedID = "APB_A";
		internal const string GroupCollapsedID = "APB_B";
		internal const string GroupClickedID = "APB_C";
		internal const string ItemClickedID = "APB_D";

		/// <summary>
		/// This type holds no state of its own. Every value lives in the StateBag passed in, so it
		/// is saved and restored with the owner's view state.
		/// </summary>
		internal AutoPostBack( StateBag viewState ) 
		{
			this.viewState = viewState;
		}

		private StateBag viewState;

		private StateBag ViewState
		{
			get { return this.viewState; }
		}

		/// <summary>
		/// Specifies if the expand action doesn't post the Listbar to the server.
		/// </summary>
		[DefaultValue( true )]
		[LocalizedDescription("LD_AutoPostBack_GroupExpanded")]
		[NotifyParentProperty(true)]
		public bool GroupExpanded
		{			
			get
			{
				object value = this.ViewState[ GroupExpandedID ];
				// A missing entry or a non-bool value reads as true, matching DefaultValue(true).
				// The same rule applies to all four switches.
				return ( value is bool ) ? ( ( bool )value ) : true;
			}	
			set
			{
				this.ViewState[ GroupExpandedID ] = value;
			}
		}

		/// <summary>
		/// Specifies if the collapse action doesn't post the Listbar to the server.
		/// </summary>
		[DefaultValue( true )]
		[LocalizedDescription("LD_AutoPostBack_GroupCollapsed")]
		[NotifyParentProperty(true)]
		public bool GroupCollapsed
		{
			get
			{
				object value = this.ViewState[ GroupCollapsedID ];
				return ( value is bool ) ? ( ( bool )value ) : true;
			}
			set
			{
				this.ViewState[ GroupCollapsedID ] = value;
			}
		}
	
		/// <summary>
		/// Specifies if the header click doesn't post the Listbar to the server.
		/// </summary>
		[DefaultValue( true )]
		[LocalizedDescription("LD_AutoPostBack_GroupClicked")]
		[NotifyParentProperty(true)]
		public bool GroupClicked
		{
			get
			{
				object value = this.ViewState[ GroupClickedID ];
				return ( value is bool ) ? ( ( bool )value ) : true;
			}
			set
			{
				this.ViewState[ GroupClickedID ] = value;
			}
		}
	
		/// <summary>
		/// Specifies if the item selection doesn't post the Listbar to the server.
		/// </summary>
		[DefaultValue( true )]
		[LocalizedDescription("LD_AutoPostBack_ItemClicked")]
		[NotifyParentProperty(true)]
		public bool ItemClicked
		{			
			get
			{
				object value = this.ViewState[ ItemClickedID ];
				return ( value is bool ) ? ( ( bool )value ) : true;
			}
			set
			{
				this.ViewState[ ItemClickedID ] = value;
			}		
		}

		/// <summary>
		/// Returns a string representation of the AutoPostBack object.
		/// </summary>
		public override string ToString()
		{
			// Gives an empty string for the default state and a localized marker otherwise. If the
			// resource is missing it falls back to empty instead of throwing.
			string result = string.Empty;
			if( !this.IsEmpty() )  
			{
				try 
				{
					result = Infragistics.WebUI.UltraWebListbar.SR.GetString( "ToString_HasData" );
				}
				catch( System.Resources.MissingManifestResourceException ) 
				{
				}
			}
			
			return result;
		}

		/// <summary>
		/// Resets the object to its default values.
		/// </summary>
		public void Reset()
		{
			// Removing the key rather than storing true keeps the default out of view state. After
			// Reset the getters fall back to true again.
			if( this.ViewState[ GroupExpandedID ] != null ) this.ViewState.Remove( GroupExpandedID ); 
			if( this.ViewState[ GroupCollapsedID ] != null ) this.ViewState.Remove( GroupCollapsedID ); 
			if( this.ViewState[ GroupClickedID ] != null ) this.ViewState.Remove( GroupClickedID ); 
			if( this.ViewState[ ItemClickedID ] != null ) this.ViewState.Remove( ItemClickedID ); 
		}

		/// <summary>
		/// True only when every switch is at its default of true. A switch explicitly set to true
		/// also counts as empty.
		/// </summary>
		internal bool IsEmpty()
		{
			return this.GroupExpanded && 
				   this.GroupCollapsed &&  
				   this.GroupClicked &&
				   this.ItemClicked;
		}
		
	}
}
