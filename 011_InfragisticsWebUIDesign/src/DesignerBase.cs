using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Web.UI.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

using Infragistics.Web.UI.Framework;

namespace Infragistics.Web.UI.Design
{
	/// <summary>
	/// Base of the designers of the layout controls: the smart tag's edit items open the editor
	/// form of a command on the control, as one undoable change, and its About item shows the
	/// control's licence.
	/// </summary>
	public class DesignerBase : System.Web.UI.Design.ControlDesigner, IDesignerBase
	{
		/// <summary>
		/// Opens the item collection editor through the control's component editor.
		/// </summary>
		protected virtual void OnEditItemsClick(object sender, EventArgs e)
		{
			ComponentEditor editor = new ComponentEditorBase(ComponentEditorCommand.EditItemCollection);
			editor.EditComponent(this.Component);
		}

		/// <summary>
		/// Displays the control's 'About Box'.
		/// </summary>
		protected void ShowAboutBox(object sender, EventArgs e)
		{
			IUltraLicensedComponent component = this.Component as IUltraLicensedComponent;
			if (component != null)
			{
				using (AboutDialog aboutForm = new AboutDialog(component))
					aboutForm.ShowDialog();
			}
		}

		/// <summary>
		/// Shows the editor form of the command inside a designer transaction, which is committed
		/// when the form closes with OK and cancelled otherwise.
		/// </summary>
		public virtual bool InvokeDesignerEditor(ComponentEditorCommand command, IProvideCollectionInfo info)
		{
			bool result = false;
			InvokeTransactedChange(this.Component, delegate(object context)
			{
				result = DisplayDesignerForm(command, info);
				return result;
			}, null, command.ToString());

			if (result)
				((IDesignerBase)this).ApplyChanges();
			return result;
		}

		/// <summary>
		/// Shows the editor form through the host's UI service when there is one.
		/// </summary>
		protected virtual bool DisplayDesignerForm(ComponentEditorCommand command, IProvideCollectionInfo info)
		{
			using (DesignerFormBase designerForm = new DesignerFormBase(this, command, info ?? this as IProvideCollectionInfo))
			{
				IUIService uiService = this.GetService(typeof(IUIService)) as IUIService;
				DialogResult dr = uiService != null ? uiService.ShowDialog(designerForm) : designerForm.ShowDialog();
				return dr == DialogResult.OK;
			}
		}

		void IDesignerBase.ApplyChanges()
		{
			this.RaiseComponentChanged(null, null, null);
			this.UpdateDesignTimeHtml();
		}
	}
}
