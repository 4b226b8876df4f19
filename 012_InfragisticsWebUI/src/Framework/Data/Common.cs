#region using directives

using System;
using System.ComponentModel;
using System.Web.UI;

#endregion

namespace Infragistics.Web.UI.Framework.Data.Common
{
	/// <summary>
	/// The kinds of data source a data bot tells apart.
	/// </summary>
	public enum DataSourceType
	{
		Invalid = 0,
		DataSourceObject,
		INavigateUIData,
		IHierarchicalEnumerable,
		IHierarchicalDataSource,
		IListSource,
		IDataSource,
		IEnumerable
	}

	/// <summary>
	/// An adapter that turns a data source into records; a row filter reads its schema.
	/// </summary>
	public interface IDataSourceAdapter
	{
		DataFieldCollection Schema { get; }
	}

	/// <summary>
	/// An object that a data item is bound into.
	/// </summary>
	public interface IDataObject
	{
		void EnsureTemplate();
	}

	/// <summary>
	/// An object of a hierarchy that a data item is bound into, with the path of its data and
	/// whether its children were bound.
	/// </summary>
	public interface IHierarchicalDataObject : IDataObject
	{
		string DataPath { get; set; }
		int Level { get; }
		bool Populated { get; set; }
	}

	/// <summary>
	/// Binds the fields of data items into objects.
	/// </summary>
	public interface IDataBinding
	{
		/// <summary>
		/// Takes the properties of the items about to be bound.
		/// </summary>
		void PreBind(PropertyDescriptorCollection properties);

		void BindValue(IDataObject dataObject, object dataItem);

		bool ShouldBindToNextLevel(IHierarchicalDataObject dataObject, IHierarchyData hierarchyData);
	}
}
