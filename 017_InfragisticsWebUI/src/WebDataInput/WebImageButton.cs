using System.ComponentModel;
using System.ComponentModel.Design;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.WebUI.Shared;

namespace Infragistics.WebUI.WebDataInput
{
	/// <summary>
	/// A button drawn from images; its rounded corners keep their settings in this control's state.
	/// </summary>
	[
	LicenseProvider(typeof(UltraLicenseProvider)),
	UltraLicense("WebImageButton"),
	Designer(AssemblyRef.ImageButtonDesigner)
	]
	public class WebImageButton : WebControl
	{
		private ButtonRoundedCorners roundedCorners;

		public WebImageButton()
		{
			LicenseManager.Validate(typeof(WebImageButton), this);
		}

		/// <summary>
		/// The images and sizes of the button's rounded corners.
		/// </summary>
		[
		PersistenceMode(PersistenceMode.InnerProperty),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		NotifyParentProperty(true)
		]
		public ButtonRoundedCorners RoundedCorners
		{
			get
			{
				if (this.roundedCorners == null)
					this.roundedCorners = new ButtonRoundedCorners(this);
				return this.roundedCorners;
			}
		}

		/// <summary>
		/// The bag that the button's sub-objects keep their values in.
		/// </summary>
		internal StateBag GetBag()
		{
			return this.ViewState;
		}

		/// <summary>
		/// Tells the designer's host that the named property changed, so the button is drawn and
		/// persisted again; outside a designer it does nothing.
		/// </summary>
		internal void UpdateDesigner(string propertyName)
		{
			if (this.Site == null || !this.Site.DesignMode)
				return;
			IComponentChangeService changes = (IComponentChangeService)this.Site.GetService(typeof(IComponentChangeService));
			if (changes != null)
				changes.OnComponentChanged(this, TypeDescriptor.GetProperties(this)[propertyName], null, null);
		}
	}
}
