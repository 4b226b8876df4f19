/*
 * Feeds the collection editors: they list GetRootItems labelled by GetItemText, select what
 * AddItem returns, and refill after RemoveItem.
 */
namespace Infragistics.Web.UI.Design {
    public interface IProvideCollectionInfo {
        System.Collections.IList GetRootItems();
        string GetItemText(object item);
        void SetItemText(object item, string text);
        object AddItem(System.Collections.IList items);
        void RemoveItem(object item);
        int GetCollectionCount();
        System.Collections.ArrayList GetCollections();
    }
}
