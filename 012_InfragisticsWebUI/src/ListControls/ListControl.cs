#region using directives

using System;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.Web.UI.Framework;
using Infragistics.Web.UI.Framework.Data;
using DataBinding = Infragistics.Web.UI.Framework.Data.DataBinding;

#endregion

namespace Infragistics.Web.UI.ListControls
{
	/// <summary>
	/// Base of the list controls: a flat data-bound control whose records are bound into its
	/// items by ItemBinding.
	/// </summary>
	[Designer("Infragistics.Web.UI.Design.ListDesigner, Web.UI.Design")]
	[LicenseProvider(typeof(UltraLicenseProvider))]
	public abstract class ListControl : FlatDataBoundControl
	{
		private DataBinding _itemBinding;

		protected ListControl()
		{
		}

		/// <summary>
		/// Names the data fields that the items' properties take.
		/// </summary>
		[LocalizedCategory("LC_Data")]
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public DataBinding ItemBinding
		{
			get
			{
				if (_itemBinding == null)
					_itemBinding = CreateItemBinding();
				return _itemBinding;
			}
		}

		protected virtual DataBinding CreateItemBinding()
		{
			return new DataBinding();
		}

		protected override DataBindingManager CreateDataBindingManager(WebControl control)
		{
			return new FlatDataBindingManager(this, ItemBinding);
		}
	}
}
