using System.ComponentModel;
using System.ComponentModel.Design;

namespace Infragistics.Web.UI.Design
{
	/// <summary>
	/// Edits a component with the editor of one command: the component's designer, found through
	/// the designer host of its site, shows the editor form.
	/// </summary>
	public class ComponentEditorBase : ComponentEditor
	{
		private ComponentEditorCommand _command;

		public ComponentEditorBase(ComponentEditorCommand command)
		{
			_command = command;
		}

		/// <summary>
		/// False when the component has no designer that shows editor forms, or the form was
		/// cancelled.
		/// </summary>
		public override bool EditComponent(ITypeDescriptorContext context, object component)
		{
			IComponent comp = component as IComponent;
			IDesignerHost host = comp == null || comp.Site == null ? null : (IDesignerHost)comp.Site.GetService(typeof(IDesignerHost));
			IDesignerBase designer = host == null ? null : host.GetDesigner(comp) as IDesignerBase;
			return designer != null && designer.InvokeDesignerEditor(_command, null);
		}
	}
}
