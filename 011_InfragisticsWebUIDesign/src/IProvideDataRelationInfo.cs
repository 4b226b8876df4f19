/*
 * Exposes a control's data views and the relations between them as plain objects, read only
 * through these methods: a view's key, data source ID and data member, and a relation's parent and
 * child view keys.
 */
namespace Infragistics.Web.UI.Design {
    public interface IProvideDataRelationInfo {
        System.Collections.IList GetDataRelations();
        string GetDataRelationParentDataViewKey(object dataRelation);
        string GetDataRelationChildDataViewKey(object dataRelation);
        /// <summary>
        /// A relation is added by the IDs of its parent and child views together with their column
        /// names.
        /// </summary>
        void AddDataRelation(string parentDataViewId, string[] parentColumns, string childDataViewId, string[] childColumns);
        void RemoveDataRelation(object dataRelation);
        System.Collections.IList GetDataViews();
        string GetDataViewKey(object dataView);
        string GetDataViewDataSourceID(object dataView);
        string GetDataViewDataMember(object dataView);
        bool DataViewExists(string dataSource, string dataView);
        object GetParentDataView();
        void AddDataView(string dataSourceID, string dataViewName);
        void SetParentDataViewID(string key);
    }
}
