using System;
using System.ComponentModel;
using System.ComponentModel.Design;

namespace Infragistics.WebUI.Shared
{
	/// <summary>
	/// The style class that the controls' sub-objects use. It adds the emptiness check, the
	/// marking of every set value for the next saved state, and the designer notification.
	/// </summary>
	public class Style : System.Web.UI.WebControls.Style
	{
		public Style()
		{
		}

		/// <summary>
		/// True when no property of the style is set.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public new virtual bool IsEmpty()
		{
			return base.IsEmpty;
		}

		/// <summary>
		/// True when the style exists and has a property set.
		/// </summary>
		public static bool HasData(Style style)
		{
			return style != null && !style.IsEmpty();
		}

		/// <summary>
		/// Makes the next saved state carry every value of the style, also those set before
		/// tracking began. The base class saves only values, and its record of which properties
		/// are set, from assignments made while tracking, so each set value is assigned again.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void SetDirty()
		{
			if (!base.IsEmpty)
			{
				System.Web.UI.WebControls.Style values = new System.Web.UI.WebControls.Style();
				values.CopyFrom(this);
				this.CopyFrom(values);
			}
			foreach (string key in this.ViewState.Keys)
			{
				this.ViewState.SetItemDirty(key, true);
			}
		}

		/// <summary>
		/// Tells the designer that hosts owner that its property has changed, so the change is
		/// persisted. Outside a designer it does nothing.
		/// </summary>
		public static void UpdateDesigner(object owner, string property)
		{
			IComponent component = owner as IComponent;
			if (component == null || component.Site == null || !component.Site.DesignMode)
				return;
			IComponentChangeService changeService = component.Site.GetService(typeof(IComponentChangeService)) as IComponentChangeService;
			if (changeService == null)
				return;
			PropertyDescriptor descriptor = TypeDescriptor.GetProperties(owner)[property];
			changeService.OnComponentChanging(owner, descriptor);
			changeService.OnComponentChanged(owner, descriptor, null, null);
		}
	}
}
