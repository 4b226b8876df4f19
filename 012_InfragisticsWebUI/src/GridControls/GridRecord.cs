#region using directives

using System;
using System.ComponentModel;
using Infragistics.Web.UI.Framework;
using Infragistics.Web.UI.Framework.Data;
using DataBinding = Infragistics.Web.UI.Framework.Data.DataBinding;
using IDataObject = Infragistics.Web.UI.Framework.Data.Common.IDataObject;

#endregion

namespace Infragistics.Web.UI.GridControls
{
	#region GridRecord

	/// <summary>
	/// A row of a WebDataGrid: a value for each of the grid's columns.
	/// </summary>
	public class GridRecord : CollectionUIObject
	{
		private const string ValuesID = "v";

		public GridRecord()
		{
		}

		[Browsable(false)]
		public object[] Values
		{
			get { return GetValue<object[]>(ValuesID, new object[0]); }
			set { SetValue(ValuesID, value); }
		}

		/// <summary>
		/// The value of the column, or null past the record's values.
		/// </summary>
		public object this[int column]
		{
			get
			{
				object[] values = Values;
				return column < values.Length ? values[column] : null;
			}
		}
	}

	#endregion // GridRecord

	#region GridRecordCollection

	/// <summary>
	/// The rows of a WebDataGrid; they are made again on the next request from the view state
	/// journal.
	/// </summary>
	public class GridRecordCollection : ObjectCollection
	{
		internal GridRecordCollection(WebDataGrid owner)
		{
			InitializeReferences(owner, null);
		}

		public GridRecord this[int index]
		{
			get { return (GridRecord)List[index]; }
		}

		protected internal override ICollectionObject CreateCollectionObject(string objectType)
		{
			return new GridRecord();
		}
	}

	#endregion // GridRecordCollection

	#region GridRecordBinding

	/// <summary>
	/// Binds every field of a data item into a record. The fields of the first item bound become
	/// the grid's columns.
	/// </summary>
	internal class GridRecordBinding : DataBinding
	{
		private WebDataGrid _grid;

		public GridRecordBinding(WebDataGrid grid)
		{
			_grid = grid;
		}

		/// <summary>
		/// Values that view state cannot keep as they are (neither a string nor another simple
		/// value) are kept as their text.
		/// </summary>
		protected override void BindValue(IDataObject dataObject, object dataItem)
		{
			PropertyDescriptorCollection fields = TypeDescriptor.GetProperties(dataItem);
			if (_grid.Columns.Length == 0)
			{
				string[] names = new string[fields.Count];
				for (int i = 0; i < names.Length; i++)
					names[i] = fields[i].Name;
				_grid.Columns = names;
			}

			object[] values = new object[fields.Count];
			for (int i = 0; i < values.Length; i++)
			{
				object value = fields[i].GetValue(dataItem);
				values[i] = value == DBNull.Value ? null : value is IConvertible ? value : Convert.ToString(value, System.Globalization.CultureInfo.CurrentCulture);
			}
			((GridRecord)dataObject).Values = values;
		}
	}

	#endregion // GridRecordBinding
}
