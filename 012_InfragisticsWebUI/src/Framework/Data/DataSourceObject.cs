#region using directives

using System;
using System.Collections;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.Web.UI.Framework.Data;

#endregion

namespace Infragistics.Web.UI
{
	/// <summary>
	/// The data source a flat data-bound control binds to: it wraps whatever the control was given
	/// (a data source control, a DataSet, DataTable, DataView, list or enumerable) and gives one
	/// DataSourceObjectView over it that pages, sorts and filters by the settings kept here.
	/// </summary>
	public class DataSourceObject : IDataSource, IStateManager
	{
		private static readonly string[] ViewNames = new string[] { string.Empty };

		private FlatDataBoundControl _control;
		private object _dataSource;
		private int _pageIndex;
		private int _pageSize;
		private string _sort = string.Empty;
		private string _rowFilter = string.Empty;
		private bool _tracking;
		private bool _dirty;

		/// <summary>
		/// The view made by the last GetView; dropped when DataSource changes.
		/// </summary>
		protected DataSourceObjectView dataSourceObjectView;

		public DataSourceObject()
		{
		}

		public DataSourceObject(FlatDataBoundControl control, object dataSource)
		{
			_control = control;
			_dataSource = dataSource;
		}

		public FlatDataBoundControl Control
		{
			get { return _control; }
		}

		/// <summary>
		/// The wrapped source. Setting it drops the view made over the old one.
		/// </summary>
		public object DataSource
		{
			get { return _dataSource; }
			set
			{
				if (_dataSource == value)
					return;

				_dataSource = value;
				dataSourceObjectView = null;
				OnDataSourceChanged(EventArgs.Empty);
			}
		}

		/// <summary>
		/// The zero-based page to select; paging is on only when PageSize is above zero.
		/// </summary>
		[DefaultValue(0)]
		public int PageIndex
		{
			get { return _pageIndex; }
			set { SetState(ref _pageIndex, value); }
		}

		[DefaultValue(0)]
		public int PageSize
		{
			get { return _pageSize; }
			set { SetState(ref _pageSize, value); }
		}

		/// <summary>
		/// A sort expression such as "Name, Price DESC".
		/// </summary>
		[DefaultValue("")]
		public string Sort
		{
			get { return _sort; }
			set { SetState(ref _sort, value == null ? string.Empty : value); }
		}

		/// <summary>
		/// A filter such as "Category=Tools" (see FilterRecord); a DataView takes its own filter
		/// syntax.
		/// </summary>
		[DefaultValue("")]
		public string RowFilter
		{
			get { return _rowFilter; }
			set { SetState(ref _rowFilter, value == null ? string.Empty : value); }
		}

		private void SetState<T>(ref T field, T value)
		{
			field = value;
			if (_tracking)
				_dirty = true;
		}

		protected virtual DataSourceObjectView CreateDataSourceObjectView(DataSourceObject owner, string viewName, string dataKeyFields)
		{
			return new DataSourceObjectView(owner, viewName, dataKeyFields);
		}

		#region IDataSource

		public event EventHandler DataSourceChanged;

		protected virtual void OnDataSourceChanged(EventArgs e)
		{
			if (DataSourceChanged != null)
				DataSourceChanged(this, e);
		}

		/// <summary>
		/// Gives the view over the current source, made on first call and kept until DataSource
		/// changes. The control's DataKeyFields name the key fields.
		/// </summary>
		public DataSourceView GetView(string viewName)
		{
			if (dataSourceObjectView == null)
			{
				string dataKeyFields = _control == null ? string.Empty : _control.DataKeyFields;
				dataSourceObjectView = CreateDataSourceObjectView(this, viewName == null ? string.Empty : viewName, dataKeyFields);
			}
			return dataSourceObjectView;
		}

		public ICollection GetViewNames()
		{
			return ViewNames;
		}

		#endregion // IDataSource

		#region IStateManager

		bool IStateManager.IsTrackingViewState
		{
			get { return _tracking; }
		}

		void IStateManager.TrackViewState()
		{
			_tracking = true;
		}

		/// <summary>
		/// Saves the paging, sort and filter settings when they changed while tracking.
		/// </summary>
		object IStateManager.SaveViewState()
		{
			if (!_dirty)
				return null;

			return new object[] { _pageIndex, _pageSize, _sort, _rowFilter };
		}

		void IStateManager.LoadViewState(object state)
		{
			object[] values = state as object[];
			if (values == null || values.Length < 4)
				return;

			_pageIndex = (int)values[0];
			_pageSize = (int)values[1];
			_sort = (string)values[2];
			_rowFilter = (string)values[3];
			if (_tracking)
				_dirty = true;
		}

		#endregion // IStateManager
	}
}
