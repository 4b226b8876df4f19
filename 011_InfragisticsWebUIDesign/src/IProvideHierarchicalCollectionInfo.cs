/*
 * Adds child levels, which HierarchicalCollectionEditor walks recursively to build its tree.
 */
namespace Infragistics.Web.UI.Design {
    public interface IProvideHierarchicalCollectionInfo : IProvideCollectionInfo {
        System.Collections.IList GetChildItems(object item);
        object AddChildItem(object item);
    }
}
