/*
 * Lets editors reach a control's designer to open an editor form and apply changes.
 */
namespace Infragistics.Web.UI.Design {
    public interface IDesignerBase {
        bool InvokeDesignerEditor(ComponentEditorCommand command, IProvideCollectionInfo info);
        void ApplyChanges();
    }
}
