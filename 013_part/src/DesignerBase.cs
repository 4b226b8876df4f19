using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Web.UI;
using System.Web.UI.Design;

namespace Infragistics.WebUI.Design
{
	/// <summary>
	/// Base of the designers of the controls: the smart tag's quick design opens the
	/// <see cref="QuickDesignDialog"/> on the control.
	/// </summary>
	public class DesignerBase : ControlDesigner
	{
		/// <summary>
		/// Called by the quick design item of the smart tag.
		/// </summary>
		protected virtual void OnQuickDesignClick(object o, EventArgs e)
		{
			using (QuickDesignDialog dialog = new QuickDesignDialog(this.Component as Control, this, this.Component.GetType().Name))
			{
				dialog.ShowDialog();
			}
		}
	}

	/// <summary>
	/// The smart-tag items of a <see cref="DesignerBase"/>: the quick design item, which calls
	/// the handler that the designer hands in.
	/// </summary>
	public class DesignerBaseDesignerActionList : DesignerActionList
	{
		private EventHandler onQuickDesign;

		public DesignerBaseDesignerActionList(IComponent component, EventHandler onQuickDesign) : base(component)
		{
			this.onQuickDesign = onQuickDesign;
		}

		/// <summary>
		/// Whether presets may be loaded from the smart tag. No presets ship with these parts, so
		/// no item is offered for them.
		/// </summary>
		protected virtual bool EnableLoadPresets
		{
			get { return false; }
		}

		/// <summary>
		/// Invoked by the quick design item.
		/// </summary>
		public void QuickDesign()
		{
			if (this.onQuickDesign != null)
				this.onQuickDesign(this.Component, EventArgs.Empty);
		}

		public override DesignerActionItemCollection GetSortedActionItems()
		{
			DesignerActionItemCollection items = new DesignerActionItemCollection();
			items.Add(new DesignerActionMethodItem(this, "QuickDesign", "Quick Design...", true));
			return items;
		}
	}
}
