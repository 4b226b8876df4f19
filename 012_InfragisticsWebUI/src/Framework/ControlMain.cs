#region using directives

using System;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;

#endregion

namespace Infragistics.Web.UI.Framework
{
	/// <summary>
	/// Base of the layout controls: a web control that is given its licence when it is made and
	/// instantiates the templates of its parts before they load their state and again before it
	/// renders.
	/// </summary>
	[ParseChildren(true)]
	[PersistChildren(false)]
	public abstract class ControlMain : WebControl, INamingContainer, IUltraLicensedComponent
	{
		private UltraLicense license;

		protected ControlMain()
			: base(HtmlTextWriterTag.Div)
		{
			this.license = LicenseManager.Validate(this.GetType(), this) as UltraLicense;
		}

		/// <summary>
		/// Instantiates the templates that are not yet instantiated.
		/// </summary>
		public virtual void EnsureTemplates()
		{
		}

		/// <summary>
		/// Drops the instantiated templates, so that the next EnsureTemplates makes them anew.
		/// </summary>
		public virtual void ClearTemplates()
		{
		}

		protected override void OnInit(EventArgs e)
		{
			base.OnInit(e);
			EnsureTemplates();
		}

		protected override void CreateChildControls()
		{
			base.CreateChildControls();
			EnsureTemplates();
		}

		protected override void OnPreRender(EventArgs e)
		{
			base.OnPreRender(e);
			EnsureTemplates();
		}

		/// <summary>
		/// Whether the control is drawn on a designer's surface; its site tells so where DesignMode
		/// does not (Mono's DesignMode is always false).
		/// </summary>
		protected bool InDesigner
		{
			get { return DesignMode || (Site != null && Site.DesignMode); }
		}

		/// <summary>
		/// In the designer, marks the element that the writer opens next as the designer region of
		/// the given index (the attribute is DesignerRegion.DesignerRegionAttributeName).
		/// </summary>
		protected void AddDesignerRegion(HtmlTextWriter writer, int region)
		{
			writer.AddAttribute("_designerRegion", region.ToString(System.Globalization.CultureInfo.InvariantCulture));
		}

		public override void Dispose()
		{
			if (this.license != null)
			{
				this.license.Dispose();
				this.license = null;
			}
			base.Dispose();
		}

		UltraLicense IUltraLicensedComponent.License
		{
			get { return this.license; }
		}
	}
}
