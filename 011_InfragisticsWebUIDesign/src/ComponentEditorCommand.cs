/*
 * Names the editor that ComponentEditorBase asks the component's designer to show through
 * InvokeDesignerEditor.
 */
namespace Infragistics.Web.UI.Design {
    public enum ComponentEditorCommand {
        EditItemCollection,
        EditHierarchicalItemCollection,
        EditDataBindings,
        EditHierarchicalDataBindings,
        EditDataSourcesFormingHierarchy,
        AddDataRelation,
        AddDataView
    }
}
