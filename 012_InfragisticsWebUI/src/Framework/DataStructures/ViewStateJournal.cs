#region using directives

using System;
using System.Collections;
using System.Globalization;
using System.Text;

#endregion

namespace Infragistics.Web.UI.Framework.DataStructures
{
	/// <summary>
	/// The list of inserts ("t"), removals ("r"), moves ("m") and clears ("c") made to an
	/// ObjectCollection, saved as a string so that the next request can make the same changes
	/// before the items load their state.
	/// </summary>
	public class ViewStateJournal
	{
		private const char RecordSeparator = '|';
		private const char FieldSeparator = ':';

		private ArrayList _records = new ArrayList();
		private bool _replaying;

		/// <summary>
		/// Records an insert at index ("t", with the object's type), a removal from index ("r") or
		/// a clear ("c", index -1).
		/// </summary>
		public void AddRecord(int index, string recordType, ICollectionObject collectionObject)
		{
			if (_replaying)
				return;

			string record = recordType + FieldSeparator + index.ToString(CultureInfo.InvariantCulture);
			if (collectionObject != null)
				record += FieldSeparator + collectionObject.GetType().FullName;
			_records.Add(record);
		}

		public void AddMoveRecord(int oldIndex, int newIndex)
		{
			if (_replaying)
				return;

			_records.Add("m" + FieldSeparator + oldIndex.ToString(CultureInfo.InvariantCulture)
				+ FieldSeparator + newIndex.ToString(CultureInfo.InvariantCulture));
		}

		public int Count
		{
			get { return _records.Count; }
		}

		/// <summary>
		/// The records as one string, or null when there are none.
		/// </summary>
		public object SaveJournalState()
		{
			if (_records.Count == 0)
				return null;

			StringBuilder sb = new StringBuilder();
			foreach (string record in _records)
			{
				if (sb.Length > 0)
					sb.Append(RecordSeparator);
				sb.Append(record);
			}
			return sb.ToString();
		}

		/// <summary>
		/// Makes the saved changes on the collection, in order, and keeps them as this journal's
		/// records so they are saved again.
		/// </summary>
		public void LoadJournalState(ObjectCollection collection, string state)
		{
			if (string.IsNullOrEmpty(state))
				return;

			string[] records = state.Split(RecordSeparator);
			_replaying = true;
			try
			{
				foreach (string record in records)
				{
					string[] fields = record.Split(new char[] { FieldSeparator }, 3);
					int index = int.Parse(fields[1], CultureInfo.InvariantCulture);
					switch (fields[0])
					{
						case "t":
							collection.InternalInsert(index, collection.CreateCollectionObject(fields.Length > 2 ? fields[2] : null));
							break;
						case "r":
							collection.RemoveAt(index);
							break;
						case "m":
							collection.InternalMove(index, int.Parse(fields[2], CultureInfo.InvariantCulture));
							break;
						case "c":
							collection.Clear();
							break;
					}
					_records.Add(record);
				}
			}
			finally
			{
				_replaying = false;
			}
		}
	}
}
