/*
 * Provides design-time support for WebImageViewer on top of the list designer: it adds a smart
 * tag, enables template editing, and exposes the control's Items to the collection editor through
 * IProvideCollectionInfo. Initialize stores the viewer and rejects any other component; the
 * collection methods read and change that stored viewer's Items and refresh the design-time HTML
 * after each add or remove. DataBind clears the static items before binding, and it binds only
 * when a data source is set or the item list is empty.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Collections;
using System.Collections.Generic;

using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Web.UI.Design;
using System.Web.UI.Design.WebControls;
using System.Web.UI.WebControls;

using Infragistics.Web.UI.Design.Resources;
using Infragistics.Shared;
using Infragistics.Web.UI;
using Infragistics.Web.UI.ListControls;

using Infragistics.Web.UI.Framework;
using Infragistics.Web.UI.Framework.Design;
using Infragistics.Web.UI.Framework.Data;

namespace Infragistics.Web.UI.Design
{
    /// <summary>
    /// Designer class for the image viewer control.
    /// </summary>
    public class ImageViewerDesigner : ListDesigner, IProvideCollectionInfo
    {
        #region Smart tag class definition

        /// <summary>
        /// Smart tag with Edit Items and About entries; each entry is bound by method name and
        /// forwards to the owning designer.
        /// </summary>
        internal class ImageViewerDesignerActionList : DesignerActionList
        {
            #region Member Variables

            private ImageViewerDesigner _designer;

            #endregion //Member Variables

            #region Constructor


            public ImageViewerDesignerActionList(ImageViewerDesigner designer) : base(designer.Component)
            {
                this._designer = designer;
            }

            #endregion //Constructor

            #region Overrides

            /// <summary>
            /// Get list of action items
            /// </summary>
            /// <returns>DesignerActionCollection</returns>
            public override DesignerActionItemCollection GetSortedActionItems()
            {
                DesignerActionItemCollection items = new DesignerActionItemCollection();

                // The method name string must match a method of this list; OnEditItemsClick opens
                // the item collection editor through the designer.
                items.Add(new DesignerActionMethodItem(this, "OnEditItemsClick", "Edit Items...", "Description Text", "Data"));
                items.Add(new DesignerActionMethodItem(this, "ShowAboutBox", DesignerStrings.SmartTag_About, "Description Text"));

                return items;
            }

            #endregion //Overrides

            #region Methods

            public void OnEditItemsClick()
            {
                _designer.OnEditItemsClick(this, null);
            }
            public void OnEditDataBindingsClick()
            {
                _designer.OnEditDataBindingsClick(this, null);
            }
            protected void ShowAboutBox()
            {
                _designer.ShowAboutBox(this, null);
            }

            #endregion //Methods
        }

        #endregion


        #region Private Variables

        private WebImageViewer _imageViewer;

        #endregion


        #region Initialize

        /// <summary>
        /// Initializes this designer.
        /// </summary>
        /// <param name="component"></param>
        public override void Initialize(IComponent component)
        {
            this._imageViewer = component as WebImageViewer;
            if (this._imageViewer == null)
                throw new ArgumentException("Component must be an WebImageViewer control", "component");

            base.Initialize(component);

            // Template editing is switched on only after base initialization has completed.
            this.SetViewFlags(ViewFlags.TemplateEditing, true);
        }

        #endregion


        #region Designer Overrides

        /// <summary>
        /// Returns the action lists.
        /// </summary>
        public override DesignerActionListCollection ActionLists
        {
            get
            {
                // Built fresh on every request: the base actions come first, then this viewer's
                // list.
                DesignerActionListCollection actionLists = new DesignerActionListCollection();
                actionLists.AddRange(base.ActionLists);
                actionLists.Add(new ImageViewerDesignerActionList(this));
                
                return actionLists;
            }
        }

        /// <summary>
        /// Visually binds the associated designer component to the specified data source when it is in design mode.
        /// </summary>
        /// <param name="dataBoundControl">The data-bound control.</param>
        protected override void DataBind(BaseDataBoundControl dataBoundControl)
        {
            // Binds the preview control rather than the designed component.
            WebImageViewer imageViewer = (WebImageViewer)ViewControl;

            // If we have a datasource, clear out the items.
            if ((imageViewer.DataSourceID != null && imageViewer.DataSourceID.Length > 0) ||
                (imageViewer.DataSource != null || (imageViewer.Items != null && imageViewer.Items.Count == 0)))
            {
                // Items are cleared so the preview shows bound data instead of static items; when
                // static items exist and no data source is set, nothing is bound and the items
                // stay.
                imageViewer.Items.Clear();
                base.DataBind(imageViewer);
            }
        }
        #endregion




        string IProvideCollectionInfo.GetItemText(object item)
        {
            // Every item gets the same label in the editor, whatever its image.
            return "Image Item";
        }

        System.Collections.IList IProvideCollectionInfo.GetRootItems()
        {
            return this._imageViewer.Items;
        }

        object IProvideCollectionInfo.AddItem(System.Collections.IList items)
        {
            // The list passed in is cast to ImageItemCollection, so it must be the collection
            // returned by GetRootItems.
            ImageItem newItem = new ImageItem();
            ((ImageItemCollection)items).Add(newItem);
            this.UpdateDesignTimeHtml();
            return newItem;
        }

        void IProvideCollectionInfo.RemoveItem(object item)
        {
            ImageItem imageItem = item as ImageItem;
            if (imageItem != null)
            {
                this._imageViewer.Items.Remove(imageItem);
            }
            // The preview is refreshed even when the item passed in is not an ImageItem.
            this.UpdateDesignTimeHtml();
        }

        /// <summary>
        /// Item labels are fixed, so renaming in the editor changes nothing.
        /// </summary>
        void IProvideCollectionInfo.SetItemText(object item, string text)
        {
        }

        int IProvideCollectionInfo.GetCollectionCount()
        {
            // Reports one collection, matching the single root list that GetCollections returns.
            return 1;
        }

        ArrayList IProvideCollectionInfo.GetCollections()
        {
            ArrayList collections = new ArrayList(1);
            collections.Add(((IProvideCollectionInfo)this).GetRootItems());
            return collections;
        }


    
    }
}
