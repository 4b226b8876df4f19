/*
 * Checks that the listbar's cursor editor offers a drop-down and returns the entry picked in it. A
 * small class plays the property grid as editor service, service provider and descriptor context
 * at once, and picks its entry the moment the list is shown.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using Infragistics.WebUI.UltraWebListbar;
using Xunit;

namespace CSharp.Tests.Part015
{
	public class CursorUIEditorTests
	{
		// The property grid's side: it shows the drop-down, where the user picks an entry.
		private class PickingService : IWindowsFormsEditorService, IServiceProvider, ITypeDescriptorContext
		{
			private readonly string pick;
			public PickingService(string pick) { this.pick = pick; }

			/// <summary>
			/// Selecting the entry inside DropDownControl takes the user's place, so EditValue can
			/// read the choice as soon as this call returns.
			/// </summary>
			public void DropDownControl(Control control)
			{
				ListBox list = (ListBox)control;
				list.SelectedItem = this.pick;
				list.Focus();
			}
			public void CloseDropDown() { }
			public DialogResult ShowDialog(Form dialog) { return DialogResult.None; }
			/// <summary>
			/// Only the editor service is offered; any other request gets null.
			/// </summary>
			public object GetService(Type serviceType) { return serviceType == typeof(IWindowsFormsEditorService) ? this : null; }
			public IContainer Container { get { return null; } }
			public object Instance { get { return new Item(); } }
			public PropertyDescriptor PropertyDescriptor { get { return null; } }
			public bool OnComponentChanging() { return true; }
			public void OnComponentChanged() { }
		}

		[Fact]
		public void EditValueReturnsTheCursorPickedFromTheDropDown()
		{
			CursorUIEditor editor = new CursorUIEditor();
			PickingService service = new PickingService("crosshair");

			Assert.Equal(System.Drawing.Design.UITypeEditorEditStyle.DropDown, editor.GetEditStyle(service));
			Assert.Equal("crosshair", editor.EditValue(service, service, "auto"));

			// Dismissed with no entry picked, the drop-down leaves the cursor as it was.
			PickingService dismissing = new PickingService(null);
			Assert.Equal("hand", editor.EditValue(dismissing, dismissing, "hand"));
		}
	}
}
