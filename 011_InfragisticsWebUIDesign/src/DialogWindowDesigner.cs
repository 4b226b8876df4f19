/*
 * Provides design-time behavior for a WebDialogWindow: a smart-tag action list, content and header
 * template groups, in-place editing of the content pane, and clickable regions in the rendered
 * preview. Initialize rejects any component that is not a WebDialogWindow and stores it, and the
 * later overrides read that stored control. The nested action list reads and writes settings
 * through TypeDescriptor property descriptors or through the Header's box objects.
 * GetDesignTimeHtml decides which regions exist from DesignTimeMinimize, WindowState and the
 * header boxes, and OnClick maps a clicked region name back to a property change, so region names
 * must stay identical across GetDesignTimeHtml, OnClick and the editable-content methods.
 */
using System;
using System.Collections.Generic;
using System.Text;

using System.Web.UI;
using System.Web.UI.Design;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.ComponentModel;

using Infragistics.Web.UI.Design;
using Infragistics.Web.UI.Framework;
using Infragistics.Web.UI.LayoutControls;
using Infragistics.Web.UI.Framework.Design;

namespace Infragistics.Web.UI.Design
{
    /// <summary>
    /// Designer class for the dialog window control.
    /// </summary>
    public class DialogWindowDesigner : DesignerBase
    {
        #region Nested Data Structures

        /// <summary>
        /// Smart-tag panel for the dialog window; each property here passes through to a property
        /// of the designed component or one of its sub-objects, so the panel shows and edits live
        /// values rather than copies.
        /// </summary>
        internal class DialogWindowDesignerActionList : DesignerActionList
        {
            /// <summary>
            /// Owning designer, kept so that the About entry can reach the designer's ShowAboutBox.
            /// </summary>
            private DialogWindowDesigner _designer;

            public DialogWindowDesignerActionList(DialogWindowDesigner designer)
                : base(designer.Component)
            {
                _designer = designer;
            }

            /// <summary>
            /// Get sorted list of action items
            /// </summary>
            /// <returns>DesignerActionCollection</returns>
            public override DesignerActionItemCollection GetSortedActionItems()
            {
                DesignerActionItemCollection items = new DesignerActionItemCollection();
                // Localized category name shared by the six general property items below, so they
                // are grouped together in the panel.
                string PropertiesString = SR.GetString("SmartTag_Category_Properties");

                // The first argument of each property item must match a public property name on
                // this action list, because the panel binds to it by name.
                items.Add(new DesignerActionPropertyItem("DesignTimeMinimize", "DesignTimeMinimize", PropertiesString, SR.GetString("SmartTag_DesignTimeMinimize_Description")));
                items.Add(new DesignerActionPropertyItem("Moveable", "Moveable", PropertiesString, SR.GetString("SmartTag_Moveable_Description")));
                items.Add(new DesignerActionPropertyItem("Resizable", "Resizable", PropertiesString, SR.GetString("SmartTag_Resizable_Description")));
                items.Add(new DesignerActionPropertyItem("Modal", "Modal", PropertiesString, SR.GetString("SmartTag_Modal_Description")));
                items.Add(new DesignerActionPropertyItem("WindowState", "WindowState", PropertiesString, SR.GetString("SmartTag_WindowState_Description")));
                items.Add(new DesignerActionPropertyItem("InitialLocation", "InitialLocation", PropertiesString, SR.GetString("SmartTag_InitialLocation_Description")));

                string ButtonsString = SR.GetString("SmartTag_Category_Buttons");

                string ButtonsDescriptionString = SR.GetString("SmartTag_Buttons_Description");

                // The three button items share one category and one description; their display
                // names differ from the bound property names Close, Minimize and Maximize.
                items.Add(new DesignerActionPropertyItem("Close", "Close Button", ButtonsString, ButtonsDescriptionString));
                items.Add(new DesignerActionPropertyItem("Minimize", "Minimize Button", ButtonsString, ButtonsDescriptionString));
                items.Add(new DesignerActionPropertyItem("Maximize", "Maximize Button", ButtonsString, ButtonsDescriptionString));

                // Bound by name to the ShowAboutBox method of this list, which forwards to the
                // designer.
                items.Add(new DesignerActionMethodItem(this, "ShowAboutBox", Infragistics.Web.UI.Design.Resources.DesignerStrings.SmartTag_About, "Description Text"));

                return items;
            }

            public void ShowAboutBox()
            {
                _designer.ShowAboutBox(this, null);
            }

            #region Properties

            public DialogWindowState WindowState
            {
                get
                {
                    // Reading and writing through the descriptor keeps the smart tag on the same
                    // property path as the property grid, so a set raises the component's change
                    // notifications.
                    PropertyDescriptor pdWindowState = TypeDescriptor.GetProperties(this.Component)["WindowState"];
                    return (DialogWindowState)pdWindowState.GetValue(this.Component);
                }
                set
                {
                    PropertyDescriptor pdWindowState = TypeDescriptor.GetProperties(this.Component)["WindowState"];
                    pdWindowState.SetValue(this.Component, value);
                }
            }

            public DialogWindowPosition InitialLocation
            {
                get
                {
                    PropertyDescriptor pdInitialLocation = TypeDescriptor.GetProperties(this.Component)["InitialLocation"];
                    return (DialogWindowPosition)pdInitialLocation.GetValue(this.Component);
                }
                set
                {
                    PropertyDescriptor pdInitialLocation = TypeDescriptor.GetProperties(this.Component)["InitialLocation"];
                    pdInitialLocation.SetValue(this.Component, value);
                }
            }

            public bool DesignTimeMinimize
            {
                get
                {
                    PropertyDescriptor pdDTM = TypeDescriptor.GetProperties(this.Component)["DesignTimeMinimize"];
                    return (bool)pdDTM.GetValue(this.Component);
                }
                set
                {
                    PropertyDescriptor pdDTM = TypeDescriptor.GetProperties(this.Component)["DesignTimeMinimize"];
                    pdDTM.SetValue(this.Component, value);
                }
            }

            public bool Moveable
            {
                get
                {
                    PropertyDescriptor pdMoveable = TypeDescriptor.GetProperties(this.Component)["Moveable"];
                    return (bool)pdMoveable.GetValue(Component);
                }
                set
                {
                    PropertyDescriptor pdMoveable = TypeDescriptor.GetProperties(this.Component)["Moveable"];
                    pdMoveable.SetValue(Component, value);
                }
            }

            public bool Modal
            {
                get
                {
                    PropertyDescriptor pdModal = TypeDescriptor.GetProperties(this.Component)["Modal"];
                    return (bool)pdModal.GetValue(this.Component);
                }
                set
                {
                    PropertyDescriptor pdModal = TypeDescriptor.GetProperties(this.Component)["Modal"];
                    pdModal.SetValue(Component, value);
                }
            }

            public bool Resizable
            {
                get
                {
                    // Resizable has no direct counterpart on the component; it maps to the Enabled
                    // property of the object returned by the component's Resizer property.
                    PropertyDescriptor pdResizer = TypeDescriptor.GetProperties(this.Component)["Resizer"];
                    object resizerObj = pdResizer.GetValue(Component);
                    PropertyDescriptor pdResizerEnabled = TypeDescriptor.GetProperties(resizerObj)["Enabled"];
                    return (bool)pdResizerEnabled.GetValue(resizerObj);
                }
                set
                {
                    PropertyDescriptor pdResizer = TypeDescriptor.GetProperties(this.Component)["Resizer"];
                    object resizerObj = pdResizer.GetValue(Component);
                    PropertyDescriptor pdResizerEnabled = TypeDescriptor.GetProperties(resizerObj)["Enabled"];
                    pdResizerEnabled.SetValue(resizerObj, value);
                    // Enabled is changed on the Resizer sub-object rather than through a
                    // descriptor of the component, so a change on the component itself is raised
                    // afterwards.
                    ForceSerialization();
                }
            }

            [PersistenceMode(PersistenceMode.InnerProperty)]
            public bool Close
            {
                get
                {
                    // These properties assume that the component is a WebDialogWindow; if it is
                    // not, win is null and reading its Header fails.
                    WebDialogWindow win = Component as WebDialogWindow;
                    // The close button's visibility lives on Header.CloseBox; the Close property
                    // of this list maps to that object's Visible value.
                    object closeboxObj = win.Header.CloseBox;
                    PropertyDescriptor pdCloseBox = TypeDescriptor.GetProperties(closeboxObj)["Visible"];
                    return (bool)pdCloseBox.GetValue(closeboxObj);
                }
                set
                {
                    WebDialogWindow win = Component as WebDialogWindow;
                    object closeboxObj = win.Header.CloseBox;
                    PropertyDescriptor pdCloseBox = TypeDescriptor.GetProperties(closeboxObj)["Visible"];
                    pdCloseBox.SetValue(closeboxObj, value);
                    ForceSerialization();
                }
            }

            public bool Maximize
            {
                get
                {
                    WebDialogWindow win = Component as WebDialogWindow;
                    // Maximize maps to Header.MaximizeBox.Visible, read through that object's own
                    // descriptor.
                    object maxboxObj = win.Header.MaximizeBox;
                    PropertyDescriptor pdMaxBox = TypeDescriptor.GetProperties(maxboxObj)["Visible"];
                    return (bool)pdMaxBox.GetValue(maxboxObj);
                }
                set
                {
                    WebDialogWindow win = Component as WebDialogWindow;
                    object maxboxObj = win.Header.MaximizeBox;
                    PropertyDescriptor pdMaxBox = TypeDescriptor.GetProperties(maxboxObj)["Visible"];
                    pdMaxBox.SetValue(maxboxObj, value);
                    ForceSerialization();
                }
            }

            public bool Minimize
            {
                get
                {
                    WebDialogWindow win = Component as WebDialogWindow;
                    // Minimize maps to Header.MinimizeBox.Visible, following the same pattern as
                    // Close and Maximize.
                    object minboxObj = win.Header.MinimizeBox;
                    PropertyDescriptor pdMinBox = TypeDescriptor.GetProperties(minboxObj)["Visible"];
                    return (bool)pdMinBox.GetValue(minboxObj);
                }
                set
                {
                    WebDialogWindow win = Component as WebDialogWindow;
                    object minboxObj = win.Header.MinimizeBox;
                    PropertyDescriptor pdMinBox = TypeDescriptor.GetProperties(minboxObj)["Visible"];
                    pdMinBox.SetValue(minboxObj, value);
                    ForceSerialization();
                }
            }

            #endregion

            /// <summary>
            /// Writes Moveable back to itself through the descriptor-backed setter, which raises a
            /// change on the component without altering any value; the sub-object setters call this
            /// after their own change.
            /// </summary>
            private void ForceSerialization()
            {
                Moveable = Moveable;
            }
        }
        #endregion

        #region Private Members

        /// <summary>
        /// Assigned in Initialize and used by the template, region and click code.
        /// </summary>
        private WebDialogWindow _dialogWindow;
        /// <summary>
        /// Built on first request and reused on every later request.
        /// </summary>
        private DesignerActionListCollection _ActionLists;
        /// <summary>
        /// Cached dialog template group; the base groups are fetched fresh on each call and this
        /// group is appended to them.
        /// </summary>
        private TemplateGroupCollection _templateGroups;

        #endregion Private Members

        #region Override Methods

        /// <summary>
        /// Override of the initilize component
        /// </summary>
        /// <param name="component"></param>
        public override void Initialize(IComponent component)
        {
            _dialogWindow = component as WebDialogWindow;

            if (_dialogWindow == null)
            {
                throw new ArgumentException("Component must be a WebDialogWindow control", "component");
            }

            // The stored reference is assigned before base initialization runs, so it is available
            // to anything the base calls back into.
            base.Initialize(component);
        }

        /// <summary>
        /// Handle action lists for WebDialogWindow designer.
        /// </summary>
        public override DesignerActionListCollection ActionLists
        {
            get
            { 
                if (_ActionLists == null)
                {
                    _ActionLists = new DesignerActionListCollection();
                    _ActionLists.Add(new DialogWindowDesignerActionList(this));
                }

                return _ActionLists;
            }
        }

       /// <summary>
       /// Handle the template definitions for the WDW
       /// </summary>
        public override TemplateGroupCollection TemplateGroups
        {
            get
            {
                // We should return the base TemplateGroups as well since it would define things
                // like the bindable template definitions for controls.
                //
                TemplateGroupCollection baseTemplateGroups = base.TemplateGroups;

                // Built once: a Dialog Templates group holding Content Template bound to
                // ContentPane.Template and Header Template bound to Header.Template, both
                // data-bindable.
                if (_templateGroups == null)
                {
                    _templateGroups = new TemplateGroupCollection();

                    TemplateGroup contentGroup = new TemplateGroup("Dialog Templates");

                    // The third and fourth arguments name the object and the property that hold
                    // the template, here the Template property of ContentPane.
                    TemplateDefinition content = new TemplateDefinition(this, "Content Template", _dialogWindow.ContentPane, "Template");
                    content.SupportsDataBinding = true;

                    contentGroup.AddTemplateDefinition(content);

                    content = new TemplateDefinition(this, "Header Template", _dialogWindow.Header, "Template");
                    content.SupportsDataBinding = true;

                    contentGroup.AddTemplateDefinition(content);

                    _templateGroups.Add(contentGroup);

                }

                // Appends the cached group to the collection the base returned, so both the base
                // templates and the dialog templates are listed.
                baseTemplateGroups.AddRange(_templateGroups);
                return baseTemplateGroups;
            }
        }

        /// <summary>
        /// For Nested Editing
        /// </summary>
        /// <param name="region"></param>
        /// <returns></returns>
        public override string GetEditableDesignerRegionContent(System.Web.UI.Design.EditableDesignerRegion region)
        {
            // Without a designer host the template cannot be persisted, so empty markup is
            // returned.
            IDesignerHost host = (IDesignerHost)Component.Site.GetService(typeof(IDesignerHost));

            if (host == null)
                return String.Empty;

            // Content Pane Template
            if (region.Name == "Content")
            {
                ITemplate content = null;
                content = _dialogWindow.ContentPane.Template;
                if (content != null)
                {
                    // Only ContentPane.Template is serialized, which keeps the wrapping
                    // element of the content pane out of the design-time experience.
                    return ControlPersister.PersistTemplate(content, host);
                }
            }
            // Any region other than Content, or a Content region with no template, yields empty
            // markup.
            return String.Empty;
        }

        /// <summary>
        /// For Nested Editing
        /// </summary>
        public override void SetEditableDesignerRegionContent(System.Web.UI.Design.EditableDesignerRegion region, string content)
        {
            IDesignerHost host = (IDesignerHost)Component.Site.GetService(typeof(IDesignerHost));

            if (host == null)
                return;

            // Content Pane Template
            if (region.Name == "Content")
            {
                // An empty or null text removes the template instead of parsing empty content.
                if (content == null || content.Length == 0)
                {
                    _dialogWindow.ContentPane.Template = null;
                    return;
                }


                // If parsing returns null, the existing template is left unchanged.
                ITemplate template = ControlParser.ParseTemplate(host, content);
                if (template != null)
                {
                    // Only ContentPane.Template is set, which keeps the wrapping
                    // element of the content pane out of the design-time experience.
                    _dialogWindow.ContentPane.Template = template;
                    
                }
            }
        }


        /// <summary>
        /// Provide DesignTimeHtml for each designer region (close button, min button, and the min window)
        /// </summary>
        /// <param name="regions"></param>
        /// <returns></returns>
        public override string GetDesignTimeHtml(DesignerRegionCollection regions)
        {
            WebDialogWindow win = Component as WebDialogWindow;

            // DesignTimeMinimize takes precedence over WindowState, so a design-time-minimized
            // window in the Closed state still gets only the DesignTimeMin region; button and
            // content regions are added only in the remaining case.
            if (win.DesignTimeMinimize == true)
            {
                regions.Add(new DesignerRegion(this, "DesignTimeMin", false));
            }
            else if (win.WindowState == DialogWindowState.Closed)
            {
                regions.Add(new DesignerRegion(this, "ClosedState", false));
            }
            else
            {
                // A button region is added only while its box is visible, so a hidden button has
                // no clickable region.
                if (_dialogWindow.Header.MinimizeBox.Visible)
                {
                    regions.Add(new DesignerRegion(this, "MinButton", false));
                }

                if (_dialogWindow.Header.CloseBox.Visible)
                {
                    regions.Add(new DesignerRegion(this, "CloseButton", false));
                }

                // The content pane is offered for in-place editing only when no ContentUrl is set.
                if (String.IsNullOrEmpty(_dialogWindow.ContentPane.ContentUrl))
                {
                    regions.Add(new EditableDesignerRegion(this, "Content", false));
                }
            }

            return base.GetDesignTimeHtml(regions);
        }

        /// <summary>
        /// Handles the click event on the close and min objects.
        /// </summary>
        /// <param name="e"></param>
        protected override void OnClick(DesignerRegionMouseEventArgs e)
        {
            if (e.Region != null)
            {
                if (e.Region.Name == "MinButton")
                {
                    // MinButton toggles the state: from Minimized it returns to Normal, and from
                    // any other state it goes to Minimized. Example: WindowState Maximized, a
                    // click gives Minimized, and a second click gives Normal.
                    DialogWindowState state = DialogWindowState.Normal;

                    if (_dialogWindow.WindowState != DialogWindowState.Minimized)
                        state = DialogWindowState.Minimized;

                    // Setting through the descriptor rather than the stored control lets the
                    // designer record the change.
                    TypeDescriptor.GetProperties(Component)["WindowState"].SetValue(Component, state);
                }

                // This chain is separate from the MinButton check; because the names differ, at
                // most one branch acts per click.
                if (e.Region.Name == "CloseButton")
                {
                    TypeDescriptor.GetProperties(Component)["WindowState"].SetValue(Component, DialogWindowState.Closed);
                }
                else if (e.Region.Name == "DesignTimeMin")
                {
                    // Clicking the minimized placeholder restores the full preview by turning
                    // DesignTimeMinimize off.
                    TypeDescriptor.GetProperties(Component)["DesignTimeMinimize"].SetValue(Component, false);
                }
                else if (e.Region.Name == "ClosedState")
                {
                    // Clicking the closed placeholder reopens the window in the Normal state.
                    TypeDescriptor.GetProperties(Component)["WindowState"].SetValue(Component, DialogWindowState.Normal);
                }

            }

            // The base handler runs for every click, whether or not a region matched.
            base.OnClick(e);
        }

        #endregion Override Methods
    }
}
