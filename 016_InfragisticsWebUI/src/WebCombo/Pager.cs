namespace Infragistics.WebUI.WebCombo
{
	using System.ComponentModel;
	using Infragistics.WebUI.Shared;

	/// <summary>
	/// The Pager class defines additional run-time functionality for paging.
	/// </summary>
	public class Pager : UltraWebGrid.Pager 
	{
		private WebCombo combo;

		/// <summary>
		/// Creates an instance of the Pager.
		/// </summary>
		public Pager()  
		{
		}

		/// <summary>
		/// Gets/Sets the WebCombo the Pager is associated with.
		/// </summary>
		[Browsable( false ), DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )]
		public WebCombo Combo
		{
			get
			{
				return combo;
			}
			set	
			{
				combo = value;
				if ( null != combo )
				{
					// Hooking the pager to the combo's grid layout lets the base pager work
					// against that layout. Setting Combo to null leaves the previous layout in
					// place.
					this.Layout = combo.rp.grid.DisplayLayout;
				}
			}
		}

        /// <summary>
        /// Gets/Sets a value indicating whether paging is enabled for the band
        /// </summary>
        /// <remarks>This property can only be set if <see cref="Infragistics.WebUI.WebCombo.WebCombo.EnableXmlHTTP"/> is true.
        /// <see cref="BasePager.NumberOfPages"/> can only be set if AllowPaging is true.
        /// Due to the paging layout, specifying <see cref="Infragistics.WebUI.WebCombo.ComboLoadOnDemandType.Accumulative"/>
        /// for <see cref="Infragistics.WebUI.WebCombo.WebCombo.XmlLoadOnDemandType"/> will 1) result in performance degradation once the user performs scrolling operations,
        /// 2) paging will not work, and 3) sorting on the client will not be performed.
        /// If the WebCombo property <see cref="Infragistics.WebUI.WebCombo.WebCombo.XmlLoadOnDemandType"/> is set to
        /// <see cref="Infragistics.WebUI.WebCombo.ComboLoadOnDemandType.Synchronous"/> and AutoPostback is false, paging may return invalid results when there are more than the 
        /// <see cref="Infragistics.WebUI.WebCombo.WebCombo.DropdownListCount"/> rows in the dropdown result set.
        /// AllowPaging will be set to false if EnableXmlHTTP is also set to false. 
        /// </remarks>
		public override bool AllowPaging
		{	
			get
			{
				// Paging always reads as off without a combo or without background requests,
				// whatever value is stored in the base class.
				if ( null == Combo || !Combo.EnableXmlHTTP )
					return false;
				return base.AllowPaging;
			}
			set
			{
				// This branch runs only at design time when the designer turns paging on while
				// background requests are off. The designer is asked to enable EnableXmlHTTP
				// first, and if they answer No, nothing changes.
				if ( null != Combo && Combo.IsDesign && !Combo.EnableXmlHTTP && value )
				{
					if ( DialogResult.Yes == MessageBox.Show( SR.GetString( "MB_AllowSetProperty_Warning" ), SR.GetString( "MBWebCombo" ), MessageBoxButtons.YesNo, MessageBoxIcon.Warning) )
					{
						Combo.EnableXmlHTTP = true;
						base.AllowPaging = value;
						// The designer is notified of the EnableXmlHTTP change, which was made as
						// a side effect, so that it is written to the markup.
						Combo.RaiseComponentChanged( System.ComponentModel.TypeDescriptor.GetProperties(Combo)["EnableXmlHTTP"], false, true );
					}
					return;
				}
				base.AllowPaging = value;
				// Turning paging on changes Suggest type-ahead to Extended and notifies the
				// designer, so the combo never holds both at once.
				if ( value && null != Combo && Combo.ComboTypeAhead == TypeAhead.Suggest )
				{
					Combo.ComboTypeAhead = TypeAhead.Extended;
					Combo.RaiseComponentChanged( System.ComponentModel.TypeDescriptor.GetProperties(Combo)["ComboTypeAhead"], TypeAhead.Suggest, TypeAhead.Extended );
				}
			}
		}
	}
}
