using Infragistics.Web.UI.Framework.Data;
using System.Collections; 

namespace Infragistics.Web.UI.Design
{
	/// <summary>
	/// This class is used to provide design-time data in data presentation controls.
	/// </summary>
	
	public class DataSourceDesignerObject : DataSourceObject , IEnumerable		
	{
		#region Private Members

		/// <summary>
		/// This field is null when the parameterless constructor is used.
		/// </summary>
		private FlatDataBoundControlDesigner owner;

		#endregion Private Members

		#region Constructor

		/// <summary>
		/// Initializes a new instance of <see cref="DataSourceDesignerObject"/> .
		/// </summary>
		public DataSourceDesignerObject()
		{
		}

		/// <summary>
		/// Initializes a new instance of <see cref="DataSourceDesignerObject"/> .
		/// </summary>
		/// <param name="owner">The designer of the data bound control.</param>
		/// <param name="dataSource">The design-time data source.</param>
		public DataSourceDesignerObject(FlatDataBoundControlDesigner owner, object dataSource) : base(owner.Component as FlatDataBoundControl, null)
		{
			this.owner = owner;
			this.DataSource = dataSource;
		}

		#endregion Constructor

		#region Public Properties

		/// <summary>
		/// Gets the <see cref="FlatDataBoundControlDesigner" />.
		/// </summary>
		public FlatDataBoundControlDesigner Owner
		{
			get 
			{ 
				return this.owner; 
			}
		}
		#endregion Public Properties

		#region Infrastructure
		/// <summary>
		/// Creates a new view instance of type <see cref="DataSourceDesignerObjectView"/> .
		/// </summary>
		/// <param name="owner"><see cref="DataSourceObject"/> which is the owner of the instance of view.</param>
		/// <param name="viewName">The name of the view.</param>
		/// <param name="dataKeyFields">The names of the key fields.</param>
		/// <returns></returns>
		protected override DataSourceObjectView CreateDataSourceObjectView(DataSourceObject owner, string viewName, string dataKeyFields)
		{
			// The key fields argument is not used; the view is always created with an empty key
			// field string.
			return new DataSourceDesignerObjectView(owner, viewName);
		}
		#endregion Infrastructure

        #region IEnumerable Members

        IEnumerator IEnumerable.GetEnumerator()
		{
			// Returns an empty enumerator when there is no view or adapter yet.
			return dataSourceObjectView != null && dataSourceObjectView.DataAdapter != null ? dataSourceObjectView.DataAdapter.Records.GetEnumerator() : new object[0].GetEnumerator();
		}

        #endregion //IEnumerable Members
    }
}
