using Infragistics.Web.UI.Framework.Data;
using Infragistics.Web.UI.Framework.Data.Common;

namespace Infragistics.Web.UI.Design
{
	/// <summary>
	/// Internally used by <see cref="DataSourceDesignerObject"/> to provide design-time data presentation capabilities.
	/// </summary>
	public class DataSourceDesignerObjectView : DataSourceObjectView
	{
		#region Constructor
		/// <summary>
		/// Initializes a new instance of <see cref="DataSourceDesignerObjectView"/>.
		/// </summary>
		public DataSourceDesignerObjectView() : base()
		{
		}
		/// <summary>
		/// Initializes a new instance of <see cref="DataSourceDesignerObjectView"/>.
		/// </summary>
		public DataSourceDesignerObjectView(DataSourceObject owner, string viewName) : base (owner, viewName, string.Empty)
		{
		}
		#endregion Constructor

		/// <summary>
		/// The designer view of a data source control is read through the
		/// DesignerDataSourceViewAdapter, which takes its design-time rows.
		/// </summary>
		protected override DataSourceAdapter Analyze(object dataSource)
		{
			if (dataSource is System.Web.UI.Design.DesignerDataSourceView)
				return new Infragistics.Web.UI.DesignerFx.DesignerDataSourceViewAdapter(this, dataSource);
			return base.Analyze(dataSource);
		}
	}
}
