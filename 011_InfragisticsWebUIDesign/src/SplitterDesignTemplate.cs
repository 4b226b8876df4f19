/*
 * Fills a splitter pane at design time by nesting a new WebSplitter in the container. The nested
 * splitter gets two panes, full height, the stored orientation, and an ID built from the stored
 * id, an orientation tag and the item number.
 */
using System;
using System.Globalization;
using System.Web.UI; 
using System.Web.UI.WebControls; 
using Infragistics.Web.UI.LayoutControls; 
 
namespace Infragistics.Web.UI.Design
{ 

	public class SplitterDesignTemplate : ITemplate
	{
		private const string _format = "{0}_{1}{2}";
		private string _id;
        private int _item;
        private Orientation _orient;

        /// <summary>
        /// Constructor
        /// </summary>
		public SplitterDesignTemplate(string id, int item, Orientation orient)
		{
            _id = id;
            _item = item;
            _orient = orient;
        }


        #region ITemplate Members

        void ITemplate.InstantiateIn(Control container)
		{
            WebSplitter  child      = new WebSplitter();

            child.Height = System.Web.UI.WebControls.Unit.Percentage(100);

            // Create two pane objects for the control.
            // 
            child.Panes.Add();
            child.Panes.Add();

            // Switch the orientation of the new control
            // 
            child.Orientation = _orient;
            // The orientation tag is "vert" or "horz", placed before the item number: id "Split1",
            // item 0 and Vertical give "Split1_vert0".
            child.ID = String.Format(CultureInfo.InvariantCulture, _format, _id, (_orient == Orientation.Vertical) ? "vert" : "horz", _item);

            // Add it to the collection of controls
            // 
            container.Controls.Add(child);
		}

        #endregion ITemplate Members
    }
}
