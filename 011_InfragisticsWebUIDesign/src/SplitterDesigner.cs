using System;
using System.Collections;
using System.ComponentModel; 
using System.ComponentModel.Design;
using System.Drawing.Design; 
using System.Globalization;
using System.Reflection;
using System.Web.UI;
using System.Web.UI.Design; 
using System.Web.UI.WebControls;

using Infragistics.Web.UI;
using Infragistics.Web.UI.LayoutControls; 
using Infragistics.Web.UI.Framework; 
using Infragistics.Web.UI.Design.Resources;

namespace Infragistics.Web.UI.Design
{
	/// <summary>
	/// Designer for WebSplitter: builds smart tag actions, exposes one editable region per pane and
	/// a clickable region for each collapse button, and maps edits back to pane templates.
	/// </summary>
	public class SplitterDesigner : DesignerBase, IProvideCollectionInfo
	{
        #region Private Members

        private const string PanePrefix   = "Pane_";
        private const string ButtonPrefix = "But_";

        private WebSplitter                      _splitter   = null;
        private DesignerActionListCollection     _ActionLists;

        #endregion Private Members

        #region Base Class Overrides

        #region Initialize

        /// <summary>
        /// Throws ArgumentException before base.Initialize when the component is not a WebSplitter,
        /// so _splitter is never null afterwards.
        /// </summary>
        public override void Initialize(IComponent component)
        {
            // Our designer will only work for WebSplitter component. If the 
            // user tries to attach it to some other component type, throw 
            // an exception.
            // 
            _splitter = component as WebSplitter;
            if (_splitter == null)
            {
                throw new ArgumentException("Component must be a WebSplitter control", "component");
            }

            // Always call base class implementation of Initialize.
            // 
            base.Initialize(component);
        }

        #endregion Initialize

        #region ActionLists

        /// <summary>
        /// Returns the smart tag action lists for the splitter.
        /// </summary>
        public override System.ComponentModel.Design.DesignerActionListCollection ActionLists
        {
            get
            {
                #region Code

                // The action list is built once and cached; its items are rebuilt on each
                // GetSortedActionItems call, so labels follow the current orientation and pane
                // count.
                if (_ActionLists == null)
                {
                    _ActionLists = new System.ComponentModel.Design.DesignerActionListCollection();
                    _ActionLists.Add(new SplitterDesignerActionList(this));
                }
                return _ActionLists;

                #endregion Code
            }
        } 

        #endregion ActionLists

        #endregion Base Class Overrides

        #region IProvideCollectionInfo Implementation

        string IProvideCollectionInfo.GetItemText(Object item)
        {
            // Display text uses the pane's collection index, so pane 0 shows as "Pane 0".
            return "Pane " + ((SplitterPane)item).Index;
        }

		object IProvideCollectionInfo.AddItem( IList items )
		{
            // The splitter is re-read from Component each time rather than trusting the field
            // captured in Initialize.
            _splitter = this.Component as WebSplitter;

            // Adds through the collection passed in, not _splitter.Panes; the cast throws if items
            // is not a SplitterPaneCollection.
            SplitterPane pane = ((SplitterPaneCollection)items).Add();

			UpdateDesignTimeHtml();

            return pane;
		}

    	void IProvideCollectionInfo.RemoveItem( object item )
		{
            _splitter = this.Component as WebSplitter;

            // Items that are not SplitterPane are ignored, but the design surface is still
            // refreshed.
            if ( item as SplitterPane != null )
				_splitter.Panes.Remove(item as SplitterPane);

			UpdateDesignTimeHtml();
		}


		/// <summary>
		/// Pane text comes from its index, so renaming is a no-op.
		/// </summary>
		void IProvideCollectionInfo.SetItemText( Object item, String text )
		{ }

        IList IProvideCollectionInfo.GetRootItems()
        {
            _splitter = this.Component as WebSplitter;

			return _splitter.Panes;
        }

        int IProvideCollectionInfo.GetCollectionCount()
        {
            // Exactly one collection is exposed: the root pane list returned by GetCollections.
            return 1;
        }

        ArrayList IProvideCollectionInfo.GetCollections()
        {
            ArrayList lists = new ArrayList(1);

            lists.Add( ((IProvideCollectionInfo)this).GetRootItems() );

            return lists;
        }

        #endregion IProvideCollectionInfo Implementation

        #region SplitterDesignerActionList

        internal class SplitterDesignerActionList : DesignerActionList
        {
            private SplitterDesigner _designer;

            public SplitterDesignerActionList(SplitterDesigner designer)
                : base(designer.Component)
            {
                _designer = designer;
            }

            #region GetSortedActionItems

            /// <summary>
            /// Summary description for GetSortedActionItems.
            /// </summary>
            /// <returns>A collection of smart tag items.</returns>
            public override DesignerActionItemCollection GetSortedActionItems()
            {
                #region Code

                // Reads the designer's field, so it depends on Initialize having run.
                WebSplitter splitter    = _designer._splitter;
                bool        vertical    = (splitter.Orientation == Orientation.Vertical);
                int         paneCount   = splitter.Panes.Count;

                string catDescription   = SR.GetString("LD_SplitterDesigner_DescriptionCategory");
                string itemVertical     = SR.GetString("LD_SplitterDesigner_Vertical");
                string itemHorizontal   = SR.GetString("LD_SplitterDesigner_Horizontal");
                string itemAddPane      = SR.GetString("LD_SplitterDesigner_AddPane");
                // The label names the mode a click switches to: DynamicResize true offers deferred
                // resizing, false offers immediate.
                string itemResizeMode   = SR.GetString(splitter.DynamicResize ? "LD_SplitterDesigner_DeferredResizing" : "LD_SplitterDesigner_ImmediateResizing");

                string itemEditPanes    = DesignerStrings.SmartTag_EditPanes;

                // Verify that we have reasonable text for the items
                // 
                if (catDescription == null || catDescription.Length == 0)
                    catDescription = "Description Text";

                if (itemVertical == null || itemVertical.Length == 0)
                    itemVertical = "Vertical Splitter";

                if (itemHorizontal == null || itemHorizontal.Length == 0)
                    itemHorizontal = "Horizontal Splitter";

                if (itemAddPane == null || itemAddPane.Length == 0)
                    itemAddPane = "Add Pane";

                if (itemResizeMode == null || itemResizeMode.Length == 0)
                    itemResizeMode = splitter.DynamicResize ? "Deferred Resizing" : "Immediate Resizing";

                if (itemEditPanes == null || itemEditPanes.Length == 0)
                    itemEditPanes = "Edit Panes Collection...";

                // Create the dynamic list of actions that will be shown
                // 
                DesignerActionItemCollection items = new DesignerActionItemCollection();
                // Every SR lookup above falls back to fixed English text when the resource is null
                // or empty, so no item ever has a blank label.
                items.Add( new DesignerActionMethodItem(this, "OnEditPanesClick", itemEditPanes, catDescription));

                // If there are less than two panes, then we always
                // need to show the "Vertical" and "Horizontal" options.
                // Otherwise, we only show the opposite of the current.
                // 
                if (paneCount < 2 || vertical == false)
                    items.Add(new DesignerActionMethodItem(this, "OnVerticalClick", itemVertical, catDescription));

                // With 0 or 1 panes both orientation items appear; with 2 or more only the
                // opposite orientation is offered, e.g. a vertical splitter with 3 panes shows
                // only "Horizontal".
                if (paneCount < 2 || vertical == true)
                    items.Add(new DesignerActionMethodItem(this, "OnHorizontalClick", itemHorizontal, catDescription));

                // Child splitter items exist only with at least two panes; item2..item4 stay null
                // unless there are more than 2, 3 or 4 panes, and those nulls suppress their items
                // below.
                if (paneCount > 1)
                {
                    // Since we have at least two panes, other splitters can be 
                    // added as children of those two panes. 
                    // 
                    string   item1         = SR.GetString(vertical == true ? "LD_SplitterDesigner_AddHorizontalToLeft"  : "LD_SplitterDesigner_AddVerticalToTop");
                    // Child splitters always run perpendicular to the parent: vertical parents
                    // offer horizontal children and vice versa.
                    string   item2         = null, item3 = null, item4 = null;
                    string   item5         = SR.GetString(vertical == true ? "LD_SplitterDesigner_AddHorizontalToRight" : "LD_SplitterDesigner_AddVerticalToBottom");

                    if (paneCount > 2)
                    {
                        item2 = SR.GetString(vertical == true ? "LD_SplitterDesigner_AddHorizontalTo2nd" : "LD_SplitterDesigner_AddVerticalTo2nd");
                        if (item2 == null || item2.Length == 0)
                            item2 = vertical == true ? "Add Horizontal Child Splitter To 2nd Pane" : "Add Vertical Child Splitter To 2nd Pane";
                    }

                    if (paneCount > 3)
                    {
                        item3 = SR.GetString(vertical == true ? "LD_SplitterDesigner_AddHorizontalTo3rd" : "LD_SplitterDesigner_AddVerticalTo3rd");
                        if (item3 == null || item3.Length == 0)
                            item3 = vertical == true ? "Add Horizontal Child Splitter To 3rd Pane" : "Add Vertical Child Splitter To 3rd Pane";
                    }

                    if (paneCount > 4)
                    {
                        item4 = SR.GetString(vertical == true ? "LD_SplitterDesigner_AddHorizontalTo4th" : "LD_SplitterDesigner_AddVerticalTo4th");
                        if (item4 == null || item4.Length == 0)
                            item4 = vertical == true ? "Add Horizontal Child Splitter To 4th Pane" : "Add Vertical Child Splitter To 4th Pane";
                    }

                    // Verify that we have reasonable text for the items
                    // 
                    if (item1 == null || item1.Length == 0)
                        item1 = vertical == true ? "Add Horizontal Child Splitter To Left Pane" : "Add Vertical Child Splitter To Top Pane";

                    if (item5 == null || item5.Length == 0)
                        item5 = vertical == true ? "Add Horizontal Child Splitter To Right Pane" : "Add Vertical Child Splitter To Bottom Pane";

                    // The first child splitter is always added to the first pane
                    // 
                    if (IsTemplateEmpty(splitter.Panes[0].Template))
                        items.Add(new DesignerActionMethodItem(this, "OnChildClick1", item1, catDescription));

                    // The second child splitter is only added the first time if there
                    // are more than two panes.
                    // 
                    if (item2 != null && IsTemplateEmpty(splitter.Panes[1].Template))
                        items.Add(new DesignerActionMethodItem(this, "OnChildClick2", item2, catDescription));

                    // The third child splitter is only added the first time if there
                    // are more than three panes.
                    // 
                    if (item3 != null && IsTemplateEmpty(splitter.Panes[2].Template))
                        items.Add(new DesignerActionMethodItem(this, "OnChildClick3", item3, catDescription));

                    // The fourth child splitter is only added the first time if there
                    // are more than four panes.
                    // 
                    if (item4 != null && IsTemplateEmpty(splitter.Panes[3].Template))
                        items.Add(new DesignerActionMethodItem(this, "OnChildClick4", item4, catDescription));

                    // The last child splitter is always added to the last pane
                    // 
                    if (IsTemplateEmpty(splitter.Panes[paneCount - 1].Template))
                        items.Add(new DesignerActionMethodItem(this, "OnChildClick5", item5, catDescription));
                }

                // Add Pane, resize mode and About are always shown, whatever the pane count.
                items.Add(new DesignerActionMethodItem(this, "OnAddPaneClick", itemAddPane, catDescription));
                items.Add(new DesignerActionMethodItem(this, "OnResizeBehaviorClick", itemResizeMode, catDescription));
                items.Add(new DesignerActionMethodItem(this, "ShowAboutBox", DesignerStrings.SmartTag_About, catDescription));

                return items;

                #endregion Code
            }

            #endregion GetSortedActionItems

            #region IsTemplateEmpty

            // Check if the passed-in template is null or empty.
            private bool IsTemplateEmpty(ITemplate template)
            {
                #region Code

                // A pane counts as empty when it has no template, no controls, or a single literal
                // made only of whitespace, control characters and &nbsp;.
                if (template == null)
                    return true;

                // The template is instantiated into a throwaway div just to inspect what it
                // produces; the container is never added to the page.
                WebControl container = new WebControl(HtmlTextWriterTag.Div);
                template.InstantiateIn(container);

                if (container.HasControls() == false)
                    return true;

                ControlCollection controls = container.Controls;
                if (controls.Count == 0)
                    return true;

                // Any second control, or a single non-literal control, makes the pane non-empty.
                if (controls.Count > 1 || (controls[0] is LiteralControl) == false)
                    return false;

                string text = ((LiteralControl)controls[0]).Text;
                text = text.Replace("&nbsp;", "");

                // Scans backwards; any character above space is visible content.
                for (int k = text.Length; k-- > 0; )
                {
                    if (text[k] > ' ')
                        return false;
                }

                return true;

                #endregion Code
            }

            #endregion IsTemplateEmpty

            #region OnEditPanesClick

            public void OnEditPanesClick()
            {
                _designer.OnEditItemsClick(this, null);
            }

            #endregion OnEditPanesClick

            #region OnHorizontalClick

            public void OnHorizontalClick()
            {
                #region Code

                // Add panes to the control
                // 
                while (_designer._splitter.Panes.Count < 2)
                {
                    _designer._splitter.Panes.Add();
                }

                // Change its orientation 
                // 
                _designer._splitter.Orientation = Orientation.Horizontal;

                // Refresh the design surface.
                // 
                _designer.UpdateDesignTimeHtml();

                // Ensure the designer is marked as dirty
                // 
                _designer.RaiseComponentChanged(null, null, null);

                #endregion Code
            }

            #endregion OnHorizontalClick

            #region OnVerticalClick

            public void OnVerticalClick()
            {
                #region Code

                // Add panes to the control
                // 
                while (_designer._splitter.Panes.Count < 2)
                {
                    _designer._splitter.Panes.Add();
                }

                // Change its orientation 
                // 
                _designer._splitter.Orientation = Orientation.Vertical;
                // Unlike OnHorizontalClick, the change is announced before the surface is
                // refreshed.
                _designer.RaiseComponentChanged(null, null, null);

                // Refresh the design surface.
                // 
                _designer.UpdateDesignTimeHtml();

                #endregion Code
            }

            #endregion OnVerticalClick

            #region OnChildClick1, OnChildClick2, OnChildClick3, OnChildClick4, OnChildClick5

            public void OnChildClick1() { OnChildClick(0); }
            public void OnChildClick2() { OnChildClick(1); }
            public void OnChildClick3() { OnChildClick(2); }
            public void OnChildClick4() { OnChildClick(3); }
            /// <summary>
            /// -1 means the last pane; OnChildClick maps it, and any out-of-range index, to
            /// Panes.Count - 1.
            /// </summary>
            public void OnChildClick5() { OnChildClick(-1); }

            private void OnChildClick(int item)
            {
                #region Code

                WebSplitter splitter = _designer._splitter;

                int panes = splitter.Panes.Count;
                // With 5 panes, item -1 or 7 becomes 4.
                if (item < 0 || item >= panes)
                    item = panes - 1;

                Orientation orient = splitter.Orientation;
                // Replaces the pane template with a generated child splitter of the opposite
                // orientation, discarding whatever the template held.
                splitter.Panes[item].Template = new SplitterDesignTemplate(splitter.ID, item, orient == Orientation.Vertical ? Orientation.Horizontal : Orientation.Vertical);

                // RaiseComponentChanged with null arguments marks the whole component dirty so the
                // change is persisted.
                _designer.RaiseComponentChanged(null, null, null);
                _designer.UpdateDesignTimeHtml();

                #endregion Code
            }
 
            #endregion OnChildClick1, OnChildClick2, OnChildClick3, OnChildClick4, and OnChildClick5

            #region OnAddPaneClick

            public void OnAddPaneClick()
            {
                #region Code

                _designer._splitter.Panes.Add();
                _designer.UpdateDesignTimeHtml();
                _designer.RaiseComponentChanged(null, null, null);

                #endregion Code
            }

            #endregion OnAddPaneClick

            #region OnResizeBehaviorClick

            public void OnResizeBehaviorClick()
            {
                #region Code

                _designer._splitter.DynamicResize = !_designer._splitter.DynamicResize;
                _designer.UpdateDesignTimeHtml();
                _designer.RaiseComponentChanged(null, null, null);

                #endregion Code
            }

            #endregion OnResizeBehaviorClick

            #region ShowAboutBox

            public void ShowAboutBox()
            {
                _designer.ShowAboutBox(this, null);
            }
            
            #endregion ShowAboutBox
        }

        #endregion SplitterDesignerActionList

        #region HTML Template Methods

        #region GetEditableDesignerRegionContent

        /// <summary>
        /// Region names are "Pane_" plus the pane index; the content is the persisted markup of
        /// that pane's template, or empty when there is no template.
        /// </summary>
        public override String GetEditableDesignerRegionContent(EditableDesignerRegion region)
        {
            #region Code

            // Get the designer host
            // 
            IDesignerHost host = (IDesignerHost)Component.Site.GetService(typeof(IDesignerHost));

            // If we couldn't get the designer host, return an empty body tag.
            // 
            if (host == null || _splitter.Panes.Count == 0)
            {
                return String.Empty;
            }

            // Persist each template to the content. These templates
            // may come from assigning a template in the splitter control
            // at runtime, or if it came previously from actually setting
            // content in the designer. In any case, we extract it from
            // the control and provide it back to the designer so that
            // it can restore the loaded content.
            // 
            if (region.Name.StartsWith(PanePrefix))
            {
                ITemplate pane = null;
                // Int32.Parse throws on a malformed suffix; names come from GetDesignTimeHtml,
                // which always writes an invariant-culture integer.
                int idx = Int32.Parse(region.Name.Substring(PanePrefix.Length));

                pane = _splitter.Panes[idx].Template;
                if (pane != null)
                {
                    return ControlPersister.PersistTemplate(pane, host);
                }
            }

            // Return an empty String if we didn't find something valid above.
            // 
            return String.Empty;

            #endregion Code
        }

        #endregion GetEditableDesignerRegionContent

        #region SetEditableDesignerRegionContent

        public override void SetEditableDesignerRegionContent(EditableDesignerRegion region, String content)
        {
            #region Code

            // If we don't have any content or if we can't get a valid designer host, there's nothing to do
            // 
            IDesignerHost host = (IDesignerHost)Component.Site.GetService(typeof(IDesignerHost));
            if (host == null || content == null)
            {
                return;
            }

            // Try to parse template out of the tag; empty content clears the pane's template
            // 
            ITemplate template = content.Length == 0 ? null : ControlParser.ParseTemplate(host, content);

            // Position the appropriate pane template based on the region name
            // 
            if (template != null || content.Length == 0)
            {
                // This is the case where the user is editing the 
                // contents of one of the splitter panes. We need to take 
                // the template that was returned above and save it with
                // the splitter. 
                // 
                if (region.Name.StartsWith(PanePrefix))
                {
                    int idx = Int32.Parse(region.Name.Substring(PanePrefix.Length));
                    _splitter.Panes[idx].Template = template;
                }
            }

            #endregion Code
        }

        #endregion SetEditableDesignerRegionContent

        #region OnClick

        protected override void OnClick(DesignerRegionMouseEventArgs e)
        {
            #region Code

            // If the click isn't involving panes, there's nothing to do.
            // 
            int paneIdx = -1;
            // Collapse button regions are "But_" plus the pane index; other regions fall through
            // to base.OnClick.
            if (e.Region != null && e.Region.Name != null && e.Region.Name.StartsWith(ButtonPrefix))
            {
                try
                {
                    // Only FormatException is caught; paneIdx stays -1 and the click goes to the
                    // base class.
                    paneIdx = Convert.ToInt32(e.Region.Name.Substring(ButtonPrefix.Length));
                }
                catch (FormatException)
                {
                    // Unknown tag format. Just ignore it.
                    // 
                }
            }

            // If we didn't get a pane index or the pane is null, then 
            // there's nothing to do.
            // 
            if (paneIdx < 0 || _splitter.Panes == null || paneIdx >= _splitter.Panes.Count)
            {
                base.OnClick(e);
                return;
            }

            // Get a reference to the pane that was clicked
            // 
            bool collapsed = _splitter.Panes[paneIdx].Collapsed;
            
            SplitterPane currentPane = _splitter.Panes[paneIdx];

            if (currentPane != null)
            {
                // Collapsed is set through its PropertyDescriptor so the designer host sees the
                // change and can record it.
                PropertyDescriptor propCollapsed = TypeDescriptor.GetProperties(currentPane)["Collapsed"];
                if (propCollapsed != null)
                {
                    propCollapsed.SetValue(currentPane, !collapsed);
                }
            }


            // AccessKey is set to a different value and then restored, leaving the property
            // unchanged while still raising two property changes on the splitter.
            string accessKey        = _splitter.AccessKey;
            string newAccessKey     = accessKey.Length == 0 ? "x" : "";
            PropertyDescriptor pd   = TypeDescriptor.GetProperties(_splitter)["AccessKey"];

            pd.SetValue(_splitter,  newAccessKey);
            pd.SetValue(_splitter,  accessKey);

            UpdateDesignTimeHtml();

            #endregion Code
        }

        #endregion OnClick

        #region GetDesignTimeHtml

        public override String GetDesignTimeHtml(DesignerRegionCollection regions)
        {
            #region Code

            // Each pane gets an editable region; collapse button regions are added between panes,
            // each named with the index of the pane that owns the button.
            int paneIdx = 0;
            int paneCount = _splitter.Panes.Count;
            
            // Add a "PanePrefix" region for each pane
            // 
            while (paneIdx < paneCount)
            {
                SplitterPane pane = _splitter.Panes[paneIdx];
                    regions.Add(new EditableDesignerRegion(this, PanePrefix + paneIdx.ToString(CultureInfo.InvariantCulture), false));

                // The last pane has no following neighbour, so the loop stops after its editable
                // region.
                if (paneIdx + 1 >= paneCount)
                    break;

                // Add a "ButtonPrefix" region after the first pane when it can
                // collapse, and after a middle pane that collapses toward the next one.

                bool addButton = paneIdx == 0 && pane.CollapsedDirection != CollapseDirection.None;

                if (paneIdx > 0 && paneIdx + 1 < paneCount && pane.CollapsedDirection == CollapseDirection.NextPane)
                    addButton = true;
                
                if (addButton)
                {
                    DesignerRegion r  = new DesignerRegion(this, ButtonPrefix + paneIdx.ToString(System.Globalization.CultureInfo.InvariantCulture));
                    regions.Add(r);
                }

                // Advances paneIdx to the next pane, which the following loop pass then gives its
                // own editable region.
                pane = _splitter.Panes[++paneIdx];

                // The next pane gets a button if it collapses toward the previous pane, or, when
                // it is the last pane, in any direction. With 2 panes both can get one: But_0 and
                // But_1.
                bool addButton2 = pane.CollapsedDirection == CollapseDirection.PreviousPane;

                if (paneIdx + 1 == paneCount && pane.CollapsedDirection != CollapseDirection.None)
                    addButton2 = true;

                if (addButton2)
                {
                    DesignerRegion r = new DesignerRegion(this, ButtonPrefix + paneIdx.ToString(System.Globalization.CultureInfo.InvariantCulture));
                    regions.Add(r);
                }
            }

            // Let the base class do the actual work of drawing the control
            // with the given regions set.
            // 
            return base.GetDesignTimeHtml(regions);

            #endregion Code
        }

        #endregion GetDesignTimeHtml

        #endregion HTML Template Methods
	}
}
