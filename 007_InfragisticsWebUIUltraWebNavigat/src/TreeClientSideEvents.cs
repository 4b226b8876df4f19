/*
 * Holds the client-side script handler text for 25 tree events and carries it through ASP.NET view
 * state. The events cover drag and drop, node editing, selection, checking, keys, clicks, expand,
 * collapse and demand loading. Every property reads and writes a string entry in one StateBag,
 * keyed by the property's own name and created on first use; an entry that was never set reads as
 * null. Reset writes "" to every property, CopyFrom copies all of them from another instance, and
 * CopyFromSerializable copies only the non-null ones. The IStateManager members pass loading,
 * saving and tracking on to the bag and remember a tracking request made before the bag exists.
 */
using System;
using System.Web;
using System.Web.UI;
using System.ComponentModel;
using System.Drawing.Design;

using Infragistics.WebUI;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.UltraWebNavigator;
using Infragistics.WebUI.Design;

namespace Infragistics.WebUI.UltraWebNavigator
{
    /// <summary>
    /// Class used to add events to the Tree Control
    /// </summary>
	[Serializable]
    public class TreeClientSideEvents : IStateManager
    {
        /// <summary>
        /// Set by IStateManager.TrackViewState. It is kept here so that a bag created later by the
        /// ViewState getter also starts out tracking.
        /// </summary>
        bool _isTrackingViewState;
        /// <summary>
        /// Backing store for every event property. It stays null until the ViewState getter first
        /// runs, which lets SaveViewState return null for an instance whose properties were never
        /// touched.
        /// </summary>
        StateBag _viewState;

        // Constants
        private const string ClientSideEventEditor = "Infragistics.WebUI.Design.ClientSideEventEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";

        #region Declarations

        /// <summary>
        /// Constructor for the TreeClientSideEvent object
        /// </summary>
        public TreeClientSideEvents()
        {
        }

        /// <summary>
        /// DragStart and the six drag members after it share the argument list "oTree, oNode,
        /// oDataTransfer, oEvent". The other events declare treeId followed by ids, codes or values
        /// instead.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_DragStart")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("oTree, oNode, oDataTransfer, oEvent")]
        public string DragStart
        {
            get
            {
                // The key is the literal property name. The bag is built with StateBag(false), so
                // keys are case-sensitive and "dragstart" would be a different entry.
                object obj = this.ViewState["DragStart"];
                // A missing entry gives null, which CopyFromSerializable treats as not set, while
                // "" counts as a set value.
                if (obj != null)
                {
                    // The cast requires the stored entry to be a string; any other type stored
                    // under this key would throw InvalidCastException here.
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                // Writing through the ViewState property creates the bag on demand, so setting any
                // one property is enough for SaveViewState to return saved state.
                this.ViewState["DragStart"] = value;
            }
        }

        /// <summary>
        /// Drag is stored under the key "Drag". Keys must stay equal to the property names for
        /// state saved by one instance to load into another and come back through the same getters.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_Drag")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("oTree, oNode, oDataTransfer, oEvent")]
        public string Drag
        {
            get
            {
                // Even a read goes through the ViewState getter, so the first read of any property
                // creates an empty bag when none exists yet.
                object obj = this.ViewState["Drag"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["Drag"] = value;
            }
        }

        /// <summary>
        /// Drop also uses the drag argument list. The handler text is stored exactly as given, and
        /// the script is never parsed or checked.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_Drop")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("oTree, oNode, oDataTransfer, oEvent")]
        public string Drop
        {
            get
            {
                object obj = this.ViewState["Drop"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    // Null comes back only when the bag has no "Drop" entry; after Reset this
                    // getter returns "" instead.
                    return null;
                }
            }
            set
            {
                this.ViewState["Drop"] = value;
            }
        }

        /// <summary>
        /// DragEnd, like every property here, is an independent entry. No setter reads or changes
        /// any other event.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_DragEnd")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("oTree, oNode, oDataTransfer, oEvent")]
        public string DragEnd
        {
            get
            {
                object obj = this.ViewState["DragEnd"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["DragEnd"] = value;
            }
        }

        /// <summary>
        /// DragEnter is stored under "DragEnter" and is written by Reset and both copy methods in
        /// the same way as the other drag members.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_DragEnter")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("oTree, oNode, oDataTransfer, oEvent")]
        public string DragEnter
        {
            get
            {
                object obj = this.ViewState["DragEnter"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["DragEnter"] = value;
            }
        }

        /// <summary>
        /// NotifyParentProperty(true) makes a designer treat a change to this value as a change to
        /// the owning property that exposes this object.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_DragLeave")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("oTree, oNode, oDataTransfer, oEvent")]
        public string DragLeave
        {
            get
            {
                object obj = this.ViewState["DragLeave"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["DragLeave"] = value;
            }
        }

        /// <summary>
        /// DragOver is the last entry in Reset, CopyFrom and CopyFromSerializable. A new event
        /// property has to be added to all three lists as well, or it will be skipped by resets and
        /// copies.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_DragOver")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("oTree, oNode, oDataTransfer, oEvent")]
        public string DragOver
        {
            get
            {
                object obj = this.ViewState["DragOver"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["DragOver"] = value;
            }
        }

        /// <summary>
        /// AfterBeginNodeEdit declares only "treeId, nodeId", as do AfterEndNodeEdit,
        /// AfterNodeSelectionChange and AfterNodeUpdate.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_AfterBeginNodeEdit")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("treeId, nodeId")]
        public string AfterBeginNodeEdit
        {
            get
            {
                object obj = this.ViewState["AfterBeginNodeEdit"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["AfterBeginNodeEdit"] = value;
            }
        }

        /// <summary>
        /// AfterEndNodeEdit is the property written just after the existing comment in Reset, and
        /// it receives "" there like every other property.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_AfterEndNodeEdit")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("treeId, nodeId")]
        public string AfterEndNodeEdit
        {
            get
            {
                object obj = this.ViewState["AfterEndNodeEdit"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["AfterEndNodeEdit"] = value;
            }
        }

        /// <summary>
        /// Pairs with BeforeNodeSelectionChange, but its argument list has one nodeId instead of
        /// the old and new ids.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_AfterNodeSelectionChange")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("treeId, nodeId")]
        public string AfterNodeSelectionChange
        {
            get
            {
                object obj = this.ViewState["AfterNodeSelectionChange"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["AfterNodeSelectionChange"] = value;
            }
        }

        /// <summary>
        /// AfterNodeUpdate declares "treeId, nodeId", while its counterpart BeforeNodeUpdate adds
        /// newValue.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_AfterNodeUpdate")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("treeId, nodeId")]
        public string AfterNodeUpdate
        {
            get
            {
                object obj = this.ViewState["AfterNodeUpdate"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["AfterNodeUpdate"] = value;
            }
        }

        /// <summary>
        /// BeforeBeginNodeEdit also declares only "treeId, nodeId". Of the four Before* events, it
        /// and BeforeNodeSelectionChange declare no newValue argument.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_BeforeBeginNodeEdit")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("treeId, nodeId")]
        public string BeforeBeginNodeEdit
        {
            get
            {
                object obj = this.ViewState["BeforeBeginNodeEdit"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["BeforeBeginNodeEdit"] = value;
            }
        }

        /// <summary>
        /// Declares a third argument, newValue, as BeforeNodeUpdate does; the After* edit events
        /// get only treeId and nodeId.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_BeforeEndNodeEdit")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("treeId, nodeId, newValue")]
        public string BeforeEndNodeEdit
        {
            get
            {
                object obj = this.ViewState["BeforeEndNodeEdit"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["BeforeEndNodeEdit"] = value;
            }
        }

        /// <summary>
        /// Its argument list "treeId, oldNodeId, newNodeId" is the only one in this class that
        /// names two nodes.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_BeforeNodeSelectionChange")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("treeId, oldNodeId, newNodeId")]
        public string BeforeNodeSelectionChange
        {
            get
            {
                object obj = this.ViewState["BeforeNodeSelectionChange"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["BeforeNodeSelectionChange"] = value;
            }
        }

        /// <summary>
        /// BeforeNodeUpdate declares "treeId, nodeId, newValue", the same list as
        /// BeforeEndNodeEdit.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_BeforeNodeUpdate")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("treeId, nodeId, newValue")]
        public string BeforeNodeUpdate
        {
            get
            {
                object obj = this.ViewState["BeforeNodeUpdate"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["BeforeNodeUpdate"] = value;
            }
        }

        /// <summary>
        /// The argument list adds bChecked after treeId and nodeId.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_NodeChecked")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("treeId, nodeId, bChecked")]
        public string NodeChecked
        {
            get
            {
                object obj = this.ViewState["NodeChecked"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["NodeChecked"] = value;
            }
        }

        /// <summary>
        /// EditKeyDown and EditKeyUp declare "treeId, nodeId, keyCode"; KeyDown and KeyUp further
        /// down leave out nodeId.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_EditKeyDown")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("treeId, nodeId, keyCode")]
        public string EditKeyDown
        {
            get
            {
                object obj = this.ViewState["EditKeyDown"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["EditKeyDown"] = value;
            }
        }

        /// <summary>
        /// EditKeyUp uses the same three-argument list as EditKeyDown and is stored under
        /// "EditKeyUp".
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_EditKeyUp")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("treeId, nodeId, keyCode")]
        public string EditKeyUp
        {
            get
            {
                object obj = this.ViewState["EditKeyUp"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["EditKeyUp"] = value;
            }
        }

        /// <summary>
        /// This is the only event whose argument list is just treeId.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_InitializeTree")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("treeId")]
        public string InitializeTree
        {
            get
            {
                object obj = this.ViewState["InitializeTree"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["InitializeTree"] = value;
            }
        }

        /// <summary>
        /// KeyDown and KeyUp declare "treeId, keyCode", with no node id.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_KeyDown")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("treeId, keyCode")]
        public string KeyDown
        {
            get
            {
                object obj = this.ViewState["KeyDown"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["KeyDown"] = value;
            }
        }

        /// <summary>
        /// KeyUp is stored under "KeyUp" and is the key-up counterpart of KeyDown, with the same
        /// two arguments.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_KeyUp")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("treeId, keyCode")]
        public string KeyUp
        {
            get
            {
                object obj = this.ViewState["KeyUp"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["KeyUp"] = value;
            }
        }

        /// <summary>
        /// Declares "treeId, nodeId, button", the only list here with a button argument.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_NodeClick")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("treeId, nodeId, button")]
        public string NodeClick
        {
            get
            {
                object obj = this.ViewState["NodeClick"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["NodeClick"] = value;
            }
        }

        /// <summary>
        /// NodeCollapse and NodeExpand both declare the two-argument list "treeId, nodeId".
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_NodeCollapse")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("treeId, nodeId")]
        public string NodeCollapse
        {
            get
            {
                object obj = this.ViewState["NodeCollapse"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["NodeCollapse"] = value;
            }
        }

        /// <summary>
        /// NodeExpand is stored under its own key, separate from NodeCollapse, so each handler is
        /// saved and copied on its own.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_NodeExpand")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("treeId, nodeId")]
        public string NodeExpand
        {
            get
            {
                object obj = this.ViewState["NodeExpand"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                this.ViewState["NodeExpand"] = value;
            }
        }

        /// <summary>
        /// DemandLoad declares "treeId, nodeId" and is the last event before the drag group in
        /// Reset and both copy methods.
        /// </summary>
        [LocalizedDescription("LD_TreeClientSideEvents_P_DemandLoad")]
        [NotifyParentProperty(true), 
        Editor(ClientSideEventEditor, typeof(UITypeEditor)), 
        ClientSideEventArguments("treeId, nodeId")]
        public string DemandLoad
        {
            get
            {
                // Same lookup as the other getters: the key is the property name, and a missing
                // entry yields null.
                object obj = this.ViewState["DemandLoad"];
                if (obj != null)
                {
                    return (string)obj;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                // Assigning null stores null through the StateBag indexer, and the getter then
                // reports the event as unset again.
                this.ViewState["DemandLoad"] = value;
            }
        }

        #endregion //Declarations

        #region Methods
        /// <summary>
        /// Returns an empty string
        /// </summary>
        /// <returns>empty string</returns>
        public override string ToString()
        {
            // Every instance therefore converts to empty text, for example in string
            // concatenation, whatever handlers it holds.
            return "";
        }

        /// <summary>
        /// Resets state for this object.
        /// </summary>
        public void Reset()
        {
            // Reset all the properties.
            this.AfterBeginNodeEdit = "";
            // Sets "" rather than null, so every entry exists in view state. After a reset,
            // CopyFromSerializable on another object will overwrite its handlers with "".
            this.AfterEndNodeEdit = "";
            // Each write goes through a setter. Once tracking has started, the bag marks every one
            // of these entries dirty, so all 25 empty values are included in the next
            // SaveViewState.
            this.AfterNodeSelectionChange = "";
            this.AfterNodeUpdate = "";
            this.BeforeBeginNodeEdit = "";
            this.BeforeEndNodeEdit = "";
            this.BeforeNodeSelectionChange = "";
            this.BeforeNodeUpdate = "";
            this.NodeChecked = "";
            this.EditKeyDown = "";
            this.EditKeyUp = "";
            this.InitializeTree = "";
            this.KeyDown = "";
            this.KeyUp = "";
            this.NodeClick = "";
            this.NodeCollapse = "";
            this.NodeExpand = "";
            this.DemandLoad = "";
            this.DragStart = "";
            this.Drag = "";
            this.Drop = "";
            this.DragEnd = "";
            this.DragEnter = "";
            this.DragLeave = "";
            this.DragOver = "";
        }

        /// <summary>
        /// copy from another ClientSideEvent object
        /// </summary>
        /// <param name="passin">the incoming ClientSideEvent object</param>
        /// <returns>the incoming ClientSideEvent object.</returns>
        public TreeClientSideEvents CopyFrom(TreeClientSideEvents passin)
        {
            // Copies nulls as well, so unset handlers in passin clear the ones here. passin must
            // not be null.
            this.AfterBeginNodeEdit = passin.AfterBeginNodeEdit;
            this.AfterEndNodeEdit = passin.AfterEndNodeEdit;
            this.AfterNodeSelectionChange = passin.AfterNodeSelectionChange;
            this.AfterNodeUpdate = passin.AfterNodeUpdate;
            this.BeforeBeginNodeEdit = passin.BeforeBeginNodeEdit;
            this.BeforeEndNodeEdit = passin.BeforeEndNodeEdit;
            this.BeforeNodeSelectionChange = passin.BeforeNodeSelectionChange;
            this.BeforeNodeUpdate = passin.BeforeNodeUpdate;
            this.NodeChecked = passin.NodeChecked;
            this.EditKeyDown = passin.EditKeyDown;
            this.EditKeyUp = passin.EditKeyUp;
            this.InitializeTree = passin.InitializeTree;
            this.KeyDown = passin.KeyDown;
            this.KeyUp = passin.KeyUp;
            this.NodeClick = passin.NodeClick;
            this.NodeCollapse = passin.NodeCollapse;
            this.NodeExpand = passin.NodeExpand;
            this.DemandLoad = passin.DemandLoad;
            this.DragStart = passin.DragStart;
            this.Drag = passin.Drag;
            this.Drop = passin.Drop;
            this.DragEnd = passin.DragEnd;
            this.DragEnter = passin.DragEnter;
            this.DragLeave = passin.DragLeave;
            // The list covers the same 25 properties as Reset. A property left out here would keep
            // its old value after a copy.
            this.DragOver = passin.DragOver;

            // Returning the argument rather than this means a chained call continues on the source
            // object, not on the copy.
            return passin;
        }

        // A version of CopyFrom that only copies non-null properties.
        internal TreeClientSideEvents CopyFromSerializable(TreeClientSideEvents passin)
        {            
            // Only non-null values are taken. Null means unset and leaves the current handler; ""
            // still overwrites it.
            if (passin.AfterBeginNodeEdit != null)
            {
                this.AfterBeginNodeEdit = passin.AfterBeginNodeEdit;
            }
            // For example, if passin.AfterEndNodeEdit is null and this instance holds "onEnd();",
            // the value stays "onEnd();". If passin holds "", this instance becomes "".
            if (passin.AfterEndNodeEdit != null)
            {
                this.AfterEndNodeEdit = passin.AfterEndNodeEdit;
            }
            if (passin.AfterNodeSelectionChange != null)
            {
                this.AfterNodeSelectionChange = passin.AfterNodeSelectionChange;
            }
            if (passin.AfterNodeUpdate != null)
            {
                this.AfterNodeUpdate = passin.AfterNodeUpdate;
            }
            if (passin.BeforeBeginNodeEdit != null)
            {
                this.BeforeBeginNodeEdit = passin.BeforeBeginNodeEdit;
            }
            if (passin.BeforeEndNodeEdit != null)
            {
                this.BeforeEndNodeEdit = passin.BeforeEndNodeEdit;
            }
            if (passin.BeforeNodeSelectionChange != null)
            {
                this.BeforeNodeSelectionChange = passin.BeforeNodeSelectionChange;
            }
            if (passin.BeforeNodeUpdate != null)
            {
                this.BeforeNodeUpdate = passin.BeforeNodeUpdate;
            }
            if (passin.NodeChecked != null)
            {
                this.NodeChecked = passin.NodeChecked;
            }
            if (passin.EditKeyDown != null)
            {
                this.EditKeyDown = passin.EditKeyDown;
            }
            if (passin.EditKeyUp != null)
            {
                this.EditKeyUp = passin.EditKeyUp;
            }
            if (passin.InitializeTree != null)
            {
                this.InitializeTree = passin.InitializeTree;
            }
            if (passin.KeyDown != null)
            {
                this.KeyDown = passin.KeyDown;
            }
            if (passin.KeyUp != null)
            {
                this.KeyUp = passin.KeyUp;
            }
            if (passin.NodeClick != null)
            {
                this.NodeClick = passin.NodeClick;
            }
            if (passin.NodeCollapse != null)
            {
                this.NodeCollapse = passin.NodeCollapse;
            }
            if (passin.NodeExpand != null)
            {
                this.NodeExpand = passin.NodeExpand;
            }
            if (passin.DemandLoad != null)
            {
                this.DemandLoad = passin.DemandLoad;
            }
            if (passin.DragStart != null)
            {
                this.DragStart = passin.DragStart;
            }
            if (passin.Drag != null)
            {
                this.Drag = passin.Drag;
            }
            if (passin.Drop != null)
            {
                this.Drop = passin.Drop;
            }
            if (passin.DragEnd != null)
            {
                this.DragEnd = passin.DragEnd;
            }
            if (passin.DragEnter != null)
            {
                this.DragEnter = passin.DragEnter;
            }
            if (passin.DragLeave != null)
            {
                this.DragLeave = passin.DragLeave;
            }
            if (passin.DragOver != null)
            {
                this.DragOver = passin.DragOver;
            }

            // Like CopyFrom, it returns the source rather than this instance. A null passin throws
            // on its first property read, before anything is copied.
            return passin;

        }

        #endregion //Methods

        #region IStateManager

        /// <summary>
        /// Gets the state bag holding the property values of this object.
        /// </summary>
        [Browsable(false),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        protected StateBag ViewState
        {
            // Creates the bag lazily, so an instance that never reads or writes a property carries
            // no StateBag at all.
            get
            {
                if (_viewState == null)
                {
                    // The false argument makes keys case-sensitive, matching the exact
                    // property-name keys used by every getter and setter.
                    _viewState = new StateBag(false);
                    // If TrackViewState ran before the bag existed, tracking is switched on now,
                    // so writes made after creation are recorded as changes.
                    if (_isTrackingViewState)
                        ((IStateManager)_viewState).TrackViewState();
                }
                return _viewState;
            }
        }

        /// <summary>
        /// Reports the stored flag, which can be true even while no bag exists yet.
        /// </summary>
        bool IStateManager.IsTrackingViewState
        {
            get { return _isTrackingViewState; }
        }

        /// <summary>
        /// Going through the ViewState property creates the bag, and applies any pending tracking,
        /// before the saved state is loaded into it.
        /// </summary>
        void IStateManager.LoadViewState(object savedState)
        {
            ((IStateManager)this.ViewState).LoadViewState(savedState);
        }

        object IStateManager.SaveViewState()
        {
            // A null bag means no property was ever read or written, so there is nothing to save
            // and null is returned.
            if (_viewState != null)
            {
                return ((IStateManager)_viewState).SaveViewState();
            }
            return null;
        }

        void IStateManager.TrackViewState()
        {
            // The flag is set first so that a bag created later also starts tracking, and an
            // existing bag is switched on directly.
            _isTrackingViewState = true;
            if (_viewState != null)
                ((IStateManager)_viewState).TrackViewState();
        }

        #endregion
    }
}
