/*
 * Adapts a design-time data source view to the framework's adapter model so that a bound control
 * can show rows inside the designer. InitSchema asks the view for five design-time rows and builds
 * the schema from the first row's properties. It keeps the enumerator only when the view reports
 * sample data, and records the row count and the sample-data flag. InitRecords then wraps that
 * same enumerator in a sortable record collection. GetRecordCount and IsSampleData report what
 * InitSchema found, so InitSchema must run before they give meaningful values.
 */
using Infragistics.Web.UI.Framework;
using Infragistics.Web.UI.Framework.Data;
using System.ComponentModel;
using System.Web;
using System.Web.UI;
using System.Reflection;

using System.Collections;
using System.Security.Permissions;
using System.Web.UI.Design.WebControls;
using System.Web.UI.WebControls;

using DesignerDataSourceView = System.Web.UI.Design.DesignerDataSourceView;

namespace Infragistics.Web.UI.DesignerFx
{
	public class DesignerDataSourceViewAdapter : DataSourceAdapter
	{
        private bool _isSampleData = false;
        /// <summary>
        /// Stays -1 until InitSchema counts sample rows, and stays -1 when the view returns no data
        /// or the data is not sample data.
        /// </summary>
        private int _recordCount = -1;

        /// <summary>
        /// Set only in InitSchema, and only for sample data; it is otherwise null, and InitRecords
        /// passes it on as is.
        /// </summary>
        private System.Collections.IEnumerator data;

		public DesignerDataSourceViewAdapter(DataSourceObjectView owner, object source)
			: base(owner, source)
		{
		}

		public virtual DesignerDataSourceView Source
		{
			get
			{
				return base.Source as DesignerDataSourceView;
			}
	        set
	        {
		        base.Source = value;
	        }
		}


        public bool IsSampleData
        {
            get { return _isSampleData;} 
        }

        protected override void CreateRecords(DataSourceSelectArguments arguments)
        {
            // An existing sortable collection is kept, so repeated selects reuse the same record
            // set instead of rebuilding it with a new sort expression.
            if (Records != null && (Records is SortableRecordsCollection)) return; 
            SetRecords(new SortableRecordsCollection(this,arguments.SortExpression));
        }

        protected override void InitSchema(DataSourceSelectArguments arguments)
        {
            if (Source == null) return; 
          
            bool isSampleData;
            // The out flag reports whether the view returned placeholder rows; real design-time
            // data leaves schema, count and enumerator untouched.
            IEnumerable design = Source.GetDesignTimeData(5, out isSampleData);

            if (design != null)
            {
                if (isSampleData)
                {
                    data = design.GetEnumerator();
                    data.Reset();
                    int count = 0;
                    while (data.MoveNext())
                    {
                        // Only the first row defines the schema; the remaining iterations just
                        // count rows.
                        if (count++ == 0)
                        {
                            PropertyDescriptorCollection pdc = TypeDescriptor.GetProperties(data.Current);
                        
                            Schema.Clear();
                            Schema.Init(pdc);
                            // The flag starts true only when there are exactly three properties,
                            // and each pass keeps it true only if property i is named "Databound
                            // Col" plus i. For example, properties Databound Col0, Databound Col1
                            // and Databound Col2 in that order give true, while any other name or
                            // order gives false.
                            _isSampleData = pdc.Count == 3;
                            for (int i = 0; i < pdc.Count; i++) 
                            {
                                PropertyDescriptor pd = pdc[i];
                                Schema.Add(new DataField(pd.Name, pd.PropertyType, pd));
                                _isSampleData &= pd.Name == "Databound Col" + i.ToString();
                            }
                        }
                    }

                    _recordCount = count;
                    // The counted total is reported only when the caller asked for a total row
                    // count.
                    if (arguments.RetrieveTotalRowCount) arguments.TotalRowCount = count;
                }      

            }

            
            return; 
        }

        protected override void InitRecords(DataSourceSelectArguments arguments)
        {
            if (Source == null) return;                
            
            CreateRecords(arguments);
            Records.SelectArguments = arguments;
            // Hands over the enumerator that InitSchema has already walked, or null when no sample
            // data was kept.
            Records.SetOriginalEnumerator(data);
        }

        public override int GetRecordCount()
        {
            return _recordCount;
        }

	} 
}
