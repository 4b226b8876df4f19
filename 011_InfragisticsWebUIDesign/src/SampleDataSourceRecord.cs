/*
 * Every property returns the same constant text, giving rows of three identical string columns.
 */
using System.Web;

namespace Infragistics.Web.UI.Design
{
    class SampleDataSourceRecord
    {
        public string Column0
        {
            get { return "abc"; }
        }

        public string Column1
        {
            get { return "abc"; }
        }

        public string Column2
        {
            get { return "abc"; }
        }
    }
}
