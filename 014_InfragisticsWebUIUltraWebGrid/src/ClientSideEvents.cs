/*
 * Keeps one string value per grid event, seventy properties in all, each stored in the view state
 * inherited from WebComponentBase under its own string key. Every getter reads its key and falls
 * back to an empty string when nothing is stored, which matches the DefaultValue("") attribute, so
 * an unset event reads as empty and the designer also treats it as the default. The attributes on
 * each property attach the design-time editor named by the constant below, the argument names for
 * that event and a localized description key. CopyFrom moves every value from another instance
 * through the setters and returns the receiver, and ToString returns an empty string whatever is
 * stored.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Web;
using System.Web.SessionState;
using System.Web.UI.Design;
using Infragistics.WebUI.Design;
using Infragistics.WebUI.Shared;
using Infragistics.WebUI.UltraWebGrid;

namespace Infragistics.WebUI.UltraWebGrid
{
	/// <summary>
	/// Collection of Client-Side events
	/// </summary>
	[Themeable(false)]
	public class ClientSideEvents : WebComponentBase
	{
		/// <summary>
		/// Assembly-qualified name of the UITypeEditor shared by every property below. The Editor
		/// attribute takes it as a string, so the design-time host looks the type up by name when
		/// it needs the editor instead of this code referencing the type at compile time. Editing
		/// this one constant changes the editor for all seventy properties at once.
		/// </summary>
		const string ClientSideEventEditor = "Infragistics.WebUI.Design.ClientSideEventEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";

		/// <summary>
		/// Public constructor
		/// </summary>
		public ClientSideEvents()
		{
		}

		#region AfterXmlHttpResponseProcessed
		/// <summary>
		/// NotifyParentProperty(true) makes a change here count as a change of the owning property
		/// in the designer. DefaultValue("") agrees with the getter's empty-string fallback, so an
		/// empty value is treated as the default and is not persisted as an explicit setting. The
		/// argument list declared for this event is just gridName.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterHttpXmlResponseProcessed")]
		public string AfterXmlHttpResponseProcessed 
		{
			get 
			{
				// The lookup gives null for a key that was never set, and that null is the only
				// case the next lines turn into string.Empty. Callers therefore never receive null
				// from this property.
				object val = this.ViewState["AfterXmlHttpResponseProcessed"];
				// The cast holds because the setter below is the only shown code that writes this
				// key; a non-string object stored under the same key would make this cast throw
				// InvalidCastException.
				if(val != null) 
					return (string)val;
				// Worked case: on a fresh instance, or after the setter was given null, the stored
				// value is null and this line returns "". A stored "onDone" is returned unchanged
				// by the line above.
				return string.Empty;
			}

			set 
			{
				// Assigning null or "" both read back as "" through the getter. The key must stay
				// identical to the getter's key, or a value written here would never be found on
				// the next read or after a postback restores view state.
				this.ViewState["AfterXmlHttpResponseProcessed"] = value;
			}
		}
		#endregion // AfterXmlHttpResponseProcessed
		
		#region BeforeXmlHttpRequest
		/// <summary>
		/// The argument names declared for this event are gridName and type. Storage follows the
		/// same pattern as AfterXmlHttpResponseProcessed: the key equals the property name and an
		/// unset value reads as "".
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName,type"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeXmlHttpRequest")]
		public string BeforeXmlHttpRequest 
		{
			get 
			{
				object val = this.ViewState["BeforeXmlHttpRequest"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeXmlHttpRequest"] = value;
			}
		}
		#endregion // BeforeXmlHttpRequest
		
		#region BeforeFilterDroppedDown

		/// <summary>
		/// Declared arguments are gridName and oFilterDropDown, the same list as
		/// AfterFilterDroppedDown. The key matches the property name, so the Before and After
		/// values are stored independently and setting one never changes the other.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, oFilterDropDown"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeFilterDroppedDown")]
		public string BeforeFilterDroppedDown
		{
			get 
			{
				object val = this.ViewState["BeforeFilterDroppedDown"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeFilterDroppedDown"] = value;
			}
		}

		#endregion //BeforeFilterDroppedDown

		#region AfterFilterDroppedDown

		/// <summary>
		/// Mirror of BeforeFilterDroppedDown with the same argument list. Clearing this property by
		/// assigning "" or null leaves the Before value untouched, because each has its own key.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, oFilterDropDown"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterFilterDroppedDown")]
		public string AfterFilterDroppedDown
		{
			get 
			{
				object val = this.ViewState["AfterFilterDroppedDown"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterFilterDroppedDown"] = value;
			}
		}
		#endregion //AfterFilterDroppedDown

		#region BeforeFilterPopulated

		/// <summary>
		/// This is the longest argument list in the class: gridName, oColumnFilter, oColumn,
		/// workingFilterList and lastKnownFilterList. Only the declared arguments differ; storage
		/// and the empty fallback are the same as every other property.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)),ClientSideEventArguments("gridName,oColumnFilter,oColumn, workingFilterList, lastKnownFilterList"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeFilterPopulated")]
		public string BeforeFilterPopulated
		{
			get 
			{
				object val = this.ViewState["BeforeFilterPopulated"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeFilterPopulated"] = value;
			}
		}
		#endregion //BeforeFilterPopulated

		#region AfterFilterPopulated

		/// <summary>
		/// Declared arguments are gridName, oColumn and workingList, fewer than
		/// BeforeFilterPopulated lists. A handler written for the Before event cannot assume the
		/// same parameters here.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, oColumn, workingList"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterFilterPopulated")]
		public string AfterFilterPopulated
		{
			get 
			{
				object val = this.ViewState["AfterFilterPopulated"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterFilterPopulated"] = value;
			}
		}
		#endregion //AfterFilterPopulated

		#region BeforeFilterClosed

		/// <summary>
		/// Arguments gridName and oColumn, the same list used by AfterFilterClosed and by both
		/// row-filter-applied properties below.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, oColumn"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeFilterClosed")]
		public string BeforeFilterClosed
		{
			get 
			{
				object val = this.ViewState["BeforeFilterClosed"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeFilterClosed"] = value;
			}
		}
		#endregion //BeforeFilterClosed

		#region AfterFilterClosed

		/// <summary>
		/// An empty result from this getter means either that no value was ever set or that it was
		/// cleared with "" or null; the two cases cannot be told apart through this property.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, oColumn"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterFilterClosed")]
		public string AfterFilterClosed
		{
			get 
			{
				object val = this.ViewState["AfterFilterClosed"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterFilterClosed"] = value;
			}
		}
		#endregion //AfterFilterClosed

		#region AfterRowFilterApplied

		/// <summary>
		/// Declared arguments gridName and oColumn. The key AfterRowFilterApplied matches the
		/// property name.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, oColumn"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterRowFilterApplied")]
		public string AfterRowFilterApplied
		{
			get 
			{
				object val = this.ViewState["AfterRowFilterApplied"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterRowFilterApplied"] = value;
			}
		}
		#endregion //AfterRowFilterApplied
		#region BeforeRowFilterApplied

		/// <summary>
		/// Counterpart of AfterRowFilterApplied with the same arguments. CopyFrom copies both,
		/// along with the rest of the filter group.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, oColumn"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeRowFilterApplied")]
		public string BeforeRowFilterApplied
		{
			get 
			{
				object val = this.ViewState["BeforeRowFilterApplied"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeRowFilterApplied"] = value;
			}
		}
		#endregion //BeforeRowFilterApplied

		#region AfterRowUpdateHandler

		/// <summary>
		/// From here on most property names end in Handler while their view-state keys do not; this
		/// one is stored under AfterRowUpdate. Renaming only the key would stop values saved under
		/// the old key from being found after a postback. Declared arguments are gridName and
		/// rowId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterRowUpdateHandler")]
			public string AfterRowUpdateHandler 
		{
			get 
			{
				object val = this.ViewState["AfterRowUpdate"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterRowUpdate"] = value;
			}
		}
		#endregion // AfterRowUpdateHandler

		#region BeforeRowUpdateHandler
		
		/// <summary>
		/// Stored under the key BeforeRowUpdate, with the same gridName and rowId arguments as
		/// AfterRowUpdateHandler.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeRowUpdateHandler")]
			public string BeforeRowUpdateHandler 
		{
			get 
			{
				object val = this.ViewState["BeforeRowUpdate"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeRowUpdate"] = value;
			}
		}
		#endregion // BeforeRowUpdateHandler

		#region XmlHTTPResponseHandler
		
		/// <summary>
		/// Stored under XmlHTTPResponse. The capitalisation differs from the XmlHttp spelling used
		/// by AfterXmlHttpResponseProcessed and BeforeXmlHttpRequest, so these are three separate
		/// keys. Declared arguments are gridName, rowId and gridResponse.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId, gridResponse"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_XmlHTTPResponse")]
			public string XmlHTTPResponseHandler
		{
			get 
			{
				object val = this.ViewState["XmlHTTPResponse"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["XmlHTTPResponse"] = value;
			}
		}
		#endregion // XmlHTTPResponseHandler

		#region AfterCellUpdateHandler

		/// <summary>
		/// Stored under AfterCellUpdate. Arguments are gridName and cellId, while
		/// BeforeCellUpdateHandler also declares the value.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, cellId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterCellUpdateHandler")]
			public string AfterCellUpdateHandler 
		{
			get 
			{
				object val = this.ViewState["AfterCellUpdate"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterCellUpdate"] = value;
			}
		}
		#endregion // AfterCellUpdateHandler

		#region AfterColumnMoveHandler

		/// <summary>
		/// Stored under AfterColumnMove with arguments gridName and columnId, matching
		/// BeforeColumnMoveHandler.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, columnId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterColumnMove")]
		public string AfterColumnMoveHandler
		{
			get 
			{
				object val = this.ViewState["AfterColumnMove"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterColumnMove"] = value;
			}
		}
		#endregion // AfterColumnMoveHandler

		#region AfterColumnSizeChangeHandler

		/// <summary>
		/// Stored under AfterColumnSizeChange. The width argument is declared here and also on
		/// BeforeColumnSizeChangeHandler.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, columnId, width"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterColumnSizeChangeHandler")]
		public string AfterColumnSizeChangeHandler
		{
			get 
			{
				object val = this.ViewState["AfterColumnSizeChange"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterColumnSizeChange"] = value;
			}
		}
		#endregion // AfterColumnSizeChangeHandler

		#region AfterEnterEditModeHandler

		/// <summary>
		/// Stored under AfterEnterEditMode, with arguments gridName and cellId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, cellId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterEnterEditModeHandler")]
		public string AfterEnterEditModeHandler
		{
			get 
			{
				object val = this.ViewState["AfterEnterEditMode"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterEnterEditMode"] = value;
			}
		}
		#endregion // AfterEnterEditModeHandler

		#region AfterExitEditModeHandler

		/// <summary>
		/// Stored under AfterExitEditMode with gridName and cellId. BeforeExitEditModeHandler
		/// additionally declares newValue.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, cellId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterExitEditModeHandler")]
		public string AfterExitEditModeHandler
		{
			get 
			{
				object val = this.ViewState["AfterExitEditMode"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterExitEditMode"] = value;
			}
		}
		#endregion // AfterExitEditModeHandler

		#region AfterRowActivateHandler

		/// <summary>
		/// Stored under AfterRowActivate, with arguments gridName and rowId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterRowActivateHandler")]
		public string AfterRowActivateHandler
		{
			get 
			{
				object val = this.ViewState["AfterRowActivate"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterRowActivate"] = value;
			}
		}
		#endregion // AfterRowActivateHandler
		
		#region AfterRowCollapsedHandler
		
		/// <summary>
		/// Stored under AfterRowCollapsed; gridName and rowId, the same as
		/// BeforeRowCollapsedHandler.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterRowCollapsedHandler")]
		public string AfterRowCollapsedHandler 
		{
			get 
			{
				object val = this.ViewState["AfterRowCollapsed"];
				if(val != null) 
					return  (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterRowCollapsed"] = value;
			}
		}
		#endregion // AfterRowCollapsedHandler
		
		#region AfterRowDeletedHandler
	
		/// <summary>
		/// Stored under AfterRowDeleted; gridName and rowId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterRowDeletedHandler")]
		public string AfterRowDeletedHandler
		{
			get 
			{
				object val = this.ViewState["AfterRowDeleted"];
				if(val != null) 
					return  (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterRowDeleted"] = value;
			}
		}
		#endregion // AfterRowDeletedHandler
		
		#region AfterRowTemplateCloseHandler
	
		/// <summary>
		/// Stored under AfterRowTemplateClose. Arguments add bSaveChanges to gridName and rowId,
		/// the same list as BeforeRowTemplateCloseHandler.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId, bSaveChanges"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterRowTemplateClose")]
		public string AfterRowTemplateCloseHandler
		{
			get 
			{
				object val = this.ViewState["AfterRowTemplateClose"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterRowTemplateClose"] = value;
			}
		}
		#endregion // AfterRowTemplateCloseHandler
		
		#region AfterRowTemplateOpenHandler
		
		/// <summary>
		/// Stored under AfterRowTemplateOpen with only gridName and rowId, while
		/// BeforeRowTemplateOpenHandler also declares templateId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterRowTemplateOpen")]
		public string AfterRowTemplateOpenHandler
		{
			get 
			{
				object val = this.ViewState["AfterRowTemplateOpen"];
				if(val != null) 
					return  (string) val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterRowTemplateOpen"] = value;
			}
		}
	
		#endregion // AfterRowTemplateOpenHandler
		
		#region AfterRowExpandedHandler
		
		/// <summary>
		/// Stored under AfterRowExpanded; gridName and rowId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterRowExpandedHandler")]
		public string AfterRowExpandedHandler
		{
			get 
			{
				object val = this.ViewState["AfterRowExpanded"];
				if(val != null) 
					return  (string) val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterRowExpanded"] = value;
			}
		}
		#endregion // AfterRowExpandedHandler
		
		#region AfterRowInsertHandler
		
		/// <summary>
		/// Stored under AfterRowInsert with gridName, rowId and index. BeforeRowInsertHandler also
		/// declares parentRowId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId, index"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterRowInsertHandler")]
		public string AfterRowInsertHandler
		{
			get 
			{
				object val = this.ViewState["AfterRowInsert"];
				if(val != null) 
					return  (string) val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterRowInsert"] = value;
			}
		}
		#endregion // AfterRowInsertHandler
		
		#region AfterRowSizeChangeHandler

		/// <summary>
		/// Stored under AfterRowSizeChange. Arguments add height, while BeforeRowSizeChangeHandler
		/// declares only gridName and rowId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId, height"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterRowSizeChangeHandler")]
			public string AfterRowSizeChangeHandler 
		{
			get 
			{
				object val = this.ViewState["AfterRowSizeChange"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterRowSizeChange"] = value;
			}
		}
			
		#endregion // AfterRowSizeChangeHandler
		
		#region AfterSelectChangeHandler

		/// <summary>
		/// Stored under AfterSelectChange. The second argument is a generic id rather than a rowId
		/// or cellId, the same as BeforeSelectChangeHandler.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, id"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterSelectChangeHandler")]
		public string AfterSelectChangeHandler
		{
			get 
			{
				object val = this.ViewState["AfterSelectChange"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterSelectChange"] = value;
			}
		}
		#endregion // AfterSelectChangeHandler
		
		#region AfterSortColumnHandler

		/// <summary>
		/// Stored under AfterSortColumn with arguments gridName and columnId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, columnId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterSortColumnHandler")]
			public string AfterSortColumnHandler
		{
			get 
			{
				object val = this.ViewState["AfterSortColumn"];
				if(val != null) 
					return  (string) val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterSortColumn"] = value;
			}
		}
		#endregion // AfterSortColumnHandler
		
		#region BeforeCellChangeHandler

		/// <summary>
		/// Stored under BeforeCellChange with gridName and cellId. CellChangeHandler further down
		/// uses the separate key CellChange.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, cellId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeCellChangeHandler")]
		public string BeforeCellChangeHandler
		{
			get 
			{
				object val = this.ViewState["BeforeCellChange"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeCellChange"] = value;
			}
		}
		#endregion // BeforeCellChangeHandler
		
		#region BeforeCellUpdateHandler

		/// <summary>
		/// Stored under BeforeCellUpdate. This is the only cell-update property whose declared
		/// arguments include value.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, cellId, value"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeCellUpdateHandler")]
			public string BeforeCellUpdateHandler 
		{
			get 
			{
				object val = this.ViewState["BeforeCellUpdate"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeCellUpdate"] = value;
			}
		}
		#endregion // BeforeCellUpdateHandler
		
		#region BeforeColumnMoveHandler

		/// <summary>
		/// Stored under BeforeColumnMove, with gridName and columnId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, columnId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeColumnMove")]
		public string BeforeColumnMoveHandler
		{
			get 
			{
				object val = this.ViewState["BeforeColumnMove"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeColumnMove"] = value;
			}
		}
		#endregion // BeforeColumnMoveHandler
		
		#region BeforeColumnSizeChangeHandler

		/// <summary>
		/// Stored under BeforeColumnSizeChange; gridName, columnId and width.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, columnId, width"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeColumnSizeChangeHandler")]
		public string BeforeColumnSizeChangeHandler
		{
			get 
			{
				object val = this.ViewState["BeforeColumnSizeChange"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeColumnSizeChange"] = value;
			}
		}
		#endregion // BeforeColumnSizeChangeHandler
		
		#region BeforeEnterEditModeHandler

		/// <summary>
		/// Stored under BeforeEnterEditMode, with gridName and cellId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, cellId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeEnterEditModeHandler")]
		public string BeforeEnterEditModeHandler
		{
			get 
			{
				object val = this.ViewState["BeforeEnterEditMode"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeEnterEditMode"] = value;
			}
		}
		#endregion // BeforeEnterEditModeHandler

		#region BeforeExitEditModeHandler

		/// <summary>
		/// Stored under BeforeExitEditMode. Arguments add newValue to gridName and cellId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, cellId, newValue"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeExitEditModeHandler")]
		public string BeforeExitEditModeHandler
		{
			get 
			{
				object val = this.ViewState["BeforeExitEditMode"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeExitEditMode"] = value;
			}
		}
		#endregion // BeforeExitEditModeHandler
		
		#region BeforeRowActivateHandler

		/// <summary>
		/// Stored under BeforeRowActivate, with gridName and rowId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeRowActivateHandler")]
		public string BeforeRowActivateHandler 
		{
			get 
			{
				object val = this.ViewState["BeforeRowActivate"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeRowActivate"] = value;
			}
		}
		#endregion // BeforeRowActivateHandler
		
		#region BeforeRowDeactivateHandler

		/// <summary>
		/// Stored under BeforeRowDeactivate. No AfterRowDeactivate property exists in this class,
		/// so this value has no paired key.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeRowDeactivateHandler")]
			public string BeforeRowDeactivateHandler
		{
			get 
			{
				object val = this.ViewState["BeforeRowDeactivate"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeRowDeactivate"] = value;
			}
		}
		#endregion // BeforeRowDeactivateHandler
		
		#region BeforeRowCollapsedHandler
		
		/// <summary>
		/// Stored under BeforeRowCollapsed, with gridName and rowId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeRowCollapsedHandler")]
		public string BeforeRowCollapsedHandler 
		{
			get 
			{
				object val = this.ViewState["BeforeRowCollapsed"];
				if(val != null) 
					return  (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeRowCollapsed"] = value;
			}
		}
		#endregion // BeforeRowCollapsedHandler
		
		#region BeforeRowDeletedHandler
	
		/// <summary>
		/// Stored under BeforeRowDeleted, with gridName and rowId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeRowDeletedHandler")]
		public string BeforeRowDeletedHandler
		{
			get 
			{
				object val = this.ViewState["BeforeRowDeleted"];
				if(val != null) 
					return  (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeRowDeleted"] = value;
			}
		}	
		#endregion // BeforeRowDeletedHandler
		
		#region BeforeRowTemplateCloseHandler
	
		/// <summary>
		/// Stored under BeforeRowTemplateClose; gridName, rowId and bSaveChanges.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId, bSaveChanges"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeRowTemplateClose")]
		public string BeforeRowTemplateCloseHandler
		{
			get 
			{
				object val = this.ViewState["BeforeRowTemplateClose"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeRowTemplateClose"] = value;
			}
		}
		#endregion // BeforeRowTemplateCloseHandler
		
		#region BeforeRowTemplateOpenHandler
		
		/// <summary>
		/// Stored under BeforeRowTemplateOpen. Arguments are gridName, rowId and templateId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId, templateId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeRowTemplateOpen")]
		public string BeforeRowTemplateOpenHandler
		{
			get 
			{
				object val = this.ViewState["BeforeRowTemplateOpen"];
				if(val != null) 
					return  (string) val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeRowTemplateOpen"] = value;
			}
		}
		#endregion // BeforeRowTemplateOpenHandler
		
		#region BeforeRowExpandedHandler
		
		/// <summary>
		/// Stored under BeforeRowExpanded, with gridName and rowId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeRowExpandedHandler")]
		public string BeforeRowExpandedHandler 
		{
			get 
			{
				object val = this.ViewState["BeforeRowExpanded"];
				if(val != null) 
					return  (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeRowExpanded"] = value;
			}
		}
		#endregion // BeforeRowExpandedHandler
		
		#region BeforeRowInsertHandler
		
		/// <summary>
		/// Arguments here are gridName, parentRowId, rowId and index, in that order. The After
		/// counterpart declares no parentRowId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, parentRowId, rowId, index"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeRowInsertHandler")]
		public string BeforeRowInsertHandler
		{
			get 
			{
				object val = this.ViewState["BeforeRowInsert"];
				if(val != null) 
					return  (string) val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeRowInsert"] = value;
			}
		}
		#endregion // BeforeRowInsertHandler
		
		#region BeforeRowSizeChangeHandler
	
		/// <summary>
		/// Stored under BeforeRowSizeChange with gridName and rowId only, with no height.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeRowSizeChangeHandler")]
		public string BeforeRowSizeChangeHandler
		{
			get 
			{
				object val = this.ViewState["BeforeRowSizeChange"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeRowSizeChange"] = value;
			}
		}
		#endregion // BeforeRowSizeChangeHandler
		
		#region BeforeSelectChangeHandler

		/// <summary>
		/// Stored under BeforeSelectChange, with gridName and id.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, id"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeSelectChangeHandler")]
			public string BeforeSelectChangeHandler 
		{
			get 
			{
				object val = this.ViewState["BeforeSelectChange"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeSelectChange"] = value;
			}
		}
		#endregion // BeforeSelectChangeHandler
		
		#region BeforeSortColumnHandler

		/// <summary>
		/// Declared arguments are gridName and columnId, the same as AfterSortColumnHandler. The
		/// getter and setter below use one shared key, so a value set is the value read back.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, columnId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeSortColumnHandler")]
			public string BeforeSortColumnHandler 
		{
			get 
			{
				object val = this.ViewState["eforeSortColumn"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["eforeSortColumn"] = value;
			}
		}
		#endregion // BeforeSortColumnHandler
		
		#region ClickCellButtonHandler

		/// <summary>
		/// Stored under ClickCellButton, the property name without Handler. Arguments are gridName
		/// and cellId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, cellId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_ClickCellButtonHandler")]
		public string ClickCellButtonHandler
		{
			get 
			{
				object val = this.ViewState["ClickCellButton"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["ClickCellButton"] = value;
			}
		}
		#endregion // ClickCellButtonHandler
		
		#region CellChangeHandler

		/// <summary>
		/// Stored under CellChange, a key distinct from BeforeCellChange, so the two hold separate
		/// values.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, cellId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_CellChangeHandler")]
			public string CellChangeHandler 
		{
			get 
			{
				object val = this.ViewState["CellChange"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["CellChange"] = value;
			}
		}
		#endregion // CellChangeHandler
		
		#region CellClickHandler

		/// <summary>
		/// Stored under CellClick. Arguments add button to gridName and cellId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, cellId, button"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_CellClickHandler")]
		public string CellClickHandler
		{
			get 
			{
				object val = this.ViewState["CellClick"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["CellClick"] = value;
			}
		}
		#endregion // CellClickHandler
		
		#region ColumnDragHandler
	
		/// <summary>
		/// Stored under ColumnDrag. Arguments are gridName, columnId and insertBeforeColumnId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, columnId, insertBeforeColumnId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_ColumnDragHandler")]
		public string ColumnDragHandler
		{
			get 
			{
				object val = this.ViewState["ColumnDrag"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["ColumnDrag"] = value;
			}
		}
		#endregion // ColumnDragHandler
		
		#region ColumnHeaderClickHandler

		/// <summary>
		/// Stored under ColumnHeaderClick. Arguments are gridName, columnId and button.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, columnId, button"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_ColumnHeaderClickHandler")]
		public string ColumnHeaderClickHandler
		{
			get 
			{
				object val = this.ViewState["ColumnHeaderClick"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["ColumnHeaderClick"] = value;
			}
		}
		#endregion // ColumnHeaderClickHandler
		
		#region DblClickHandler

		/// <summary>
		/// Stored under DblClick, with gridName and cellId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, cellId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_DblClickHandler")]
		public string DblClickHandler
		{
			get 
			{
				object val = this.ViewState["DblClick"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["DblClick"] = value;
			}
		}
		#endregion // DblClickHandler
		
		#region EditKeyDownHandler
		/// <summary>
		/// Stored under EditKeyDown. It declares the same gridName, cellId and key list as
		/// KeyDownHandler but uses its own key.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, cellId, key"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_EditKeyDownHandler")]
			public string EditKeyDownHandler
		{
			get 
			{
				object val = this.ViewState["EditKeyDown"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["EditKeyDown"] = value;
			}
		}
		#endregion // EditKeyDownHandler
		
		#region EditKeyUpHandler

		/// <summary>
		/// Stored under EditKeyUp, with gridName, cellId and key.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, cellId, key"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_EditKeyUpHandler")]
			public string EditKeyUpHandler
		{
			get 
			{
				object val = this.ViewState["EditKeyUp"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["EditKeyUp"] = value;
			}
		}
		#endregion // EditKeyUpHandler
		
		#region GridCornerImageClickHandler

		/// <summary>
		/// Stored under GridCornerImageClick; gridName is its only declared argument.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_GridCornerImageClickHandler")]
			public string GridCornerImageClickHandler
		{
			get 
			{
				object val = this.ViewState["GridCornerImageClick"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["GridCornerImageClick"] = value;
			}
		}
		#endregion // GridCornerImageClickHandler

		#region InitializeLayoutHandler

		/// <summary>
		/// Stored under InitializeLayout; gridName only.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_InitializeLayoutHandler")]
			public string InitializeLayoutHandler 
		{
			get 
			{
				object val = this.ViewState["InitializeLayout"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["InitializeLayout"] = value;
			}
		}
		#endregion // InitializeLayoutHandler
		
		#region InitializeRowHandler

		/// <summary>
		/// Stored under InitializeRow, with gridName and rowId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_InitializeRowHandler")]
		public string InitializeRowHandler 
		{
			get 
			{
				object val = this.ViewState["InitializeRow"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["InitializeRow"] = value;
			}
		}
		#endregion // InitializeRowHandler
		
		#region KeyDownHandler

		/// <summary>
		/// Stored under KeyDown. Its value is independent of EditKeyDownHandler even though the
		/// argument lists match.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, cellId, key"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_KeyDownHandler")]
			public string KeyDownHandler 
		{
			get 
			{
				object val = this.ViewState["KeyDown"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["KeyDown"] = value;
			}
		}
		#endregion // KeyDownHandler
		
		#region KeyUpHandler

		/// <summary>
		/// Stored under KeyUp, with gridName, cellId and key.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, cellId, key"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_KeyUpHandler")]
			public string KeyUpHandler
		{
			get 
			{
				object val = this.ViewState["KeyUp"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["KeyUp"] = value;
			}
		}
		#endregion // KeyUpHandler
		
		#region MouseDownHandler
		/// <summary>
		/// Stored under MouseDown. Arguments are gridName, id and button, the same as
		/// MouseUpHandler.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, id, button"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_MouseDownHandler")]
			public string MouseDownHandler
		{
			get 
			{
				object val = this.ViewState["MouseDown"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["MouseDown"] = value;
			}
		}
		#endregion // MouseDownHandler
		
		#region MouseOverHandler

		/// <summary>
		/// Stored under MouseOver. Arguments are gridName, id and objectType, shared with
		/// MouseOutHandler.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, id, objectType"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_MouseOverHandler")]
		public string MouseOverHandler
		{
			get 
			{
				object val = this.ViewState["MouseOver"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["MouseOver"] = value;
			}
		}
		#endregion // MouseOverHandler
		
		#region MouseOutHandler

		/// <summary>
		/// Stored under MouseOut, with gridName, id and objectType.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, id, objectType"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_MouseOutHandler")]
		public string MouseOutHandler
		{
			get 
			{
				object val = this.ViewState["MouseOut"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["MouseOut"] = value;
			}
		}
		#endregion // MouseOutHandler
		
		#region MouseUpHandler
		
		/// <summary>
		/// Stored under MouseUp, with gridName, id and button.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, id, button"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_MouseUpHandler")]
		public string MouseUpHandler
		{
			get 
			{
				object val = this.ViewState["MouseUp"];
				if(val != null) 
					return  (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["MouseUp"] = value;
			}
		}
		#endregion // MouseUpHandler
		
		#region RowSelectorClickHandler
		
		/// <summary>
		/// Stored under RowSelectorClick. Arguments are gridName, rowId and button.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, rowId, button"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_RowSelectorClickHandler")]
		public string RowSelectorClickHandler
		{
			get 
			{
				object val = this.ViewState["RowSelectorClick"];
				if(val != null) 
					return  (string) val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["RowSelectorClick"] = value;
			}
		}
		#endregion // RowSelectorClickHandler
		
		#region TemplateUpdateCellsHandler

		/// <summary>
		/// Stored under TemplateUpdateCells. Arguments are gridName, controlId and cellId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, controlId, cellId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_TemplateUpdateCellsHandler")]
		public string TemplateUpdateCellsHandler
		{
			get 
			{
				object val = this.ViewState["TemplateUpdateCells"];
				if(val != null) 
					return (string) val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["TemplateUpdateCells"] = value;
			}
		}
		#endregion // TemplateUpdateCellsHandler
		
		#region TemplateUpdateControlsHandler
		
		/// <summary>
		/// Stored under TemplateUpdateControls. Arguments extend the TemplateUpdateCells list with
		/// value.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, controlId, cellId, value"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_TemplateUpdateControlsHandler")]
		public string TemplateUpdateControlsHandler
		{
			get 
			{
				object val = this.ViewState["TemplateUpdateControls"];
				if(val != null) 
					return (string) val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["TemplateUpdateControls"] = value;
			}
		}
		#endregion // TemplateUpdateControlsHandler
		
		#region ValueListSelChangeHandler
		
		/// <summary>
		/// Stored under ValueListSelChange. Arguments are gridName, selectId and cellId.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, selectId, cellId"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_ValueListSelChangeHandler")]
			public string ValueListSelChangeHandler
		{
			get 
			{
				object val = this.ViewState["ValueListSelChange"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["ValueListSelChange"] = value;
			}
		}
		#endregion // ValueListSelChangeHandler

		#region XmlVirtualScroll
		
		/// <summary>
		/// The property is XmlVirtualScrollHandler, but the region and the key are
		/// XmlVirtualScroll. Arguments are gridName and topRowNo.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, topRowNo"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_XmlVirtualScroll")]
			public string XmlVirtualScrollHandler 
		{
			get 
			{
				object val = this.ViewState["XmlVirtualScroll"];
				if(val != null) 
					return (string)val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["XmlVirtualScroll"] = value;
			}
		}
		#endregion // XmlVirtualScroll
		
		#region BeforeClipboardOperation
		
		/// <summary>
		/// This and the next two properties use keys equal to their property names, with no Handler
		/// suffix on either side. Arguments are gridName, operationType and options.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, operationType, options"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_BeforeClipboardOperation")]
		public string BeforeClipboardOperation
		{
			get 
			{
				object val = this.ViewState["BeforeClipboardOperation"];
				if(val != null) 
					return  (string) val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["BeforeClipboardOperation"] = value;
			}
		}
		#endregion // BeforeClipboardOperation
		
		#region AfterClipboardOperation
		
		/// <summary>
		/// Stored under AfterClipboardOperation. Arguments are gridName, operationType and data.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, operationType, data"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_AfterClipboardOperation")]
		public string AfterClipboardOperation
		{
			get 
			{
				object val = this.ViewState["AfterClipboardOperation"];
				if(val != null) 
					return  (string) val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["AfterClipboardOperation"] = value;
			}
		}
		#endregion // AfterClipboardOperation
		
		#region ClipboardError
		
		/// <summary>
		/// Stored under ClipboardError. Arguments are gridName, errorNumber, message and oError.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("gridName, errorNumber, message, oError"), SwitchToDesignView(true), LocalizedDescription("LD_ClientSideEvents_P_ClipboardError")]
		public string ClipboardError
		{
			get 
			{
				object val = this.ViewState["ClipboardError"];
				if(val != null) 
					return  (string) val;
				return string.Empty;
			}

			set 
			{
				this.ViewState["ClipboardError"] = value;
			}
		}
		#endregion // ClipboardError
		/// <summary>
		/// Override of ToString. 
		/// </summary>
		/// <returns>always returns empty string</returns>
		public override string ToString()
		{
			// Returns "" whatever values are stored, so showing or concatenating an instance shows
			// none of them.
			return "";
		}

        
		/// <summary>
		/// Utility function to copy all properties of a clientside event object.
		/// </summary>
		public ClientSideEvents CopyFrom(ClientSideEvents passin)
		{
			// This is a reference check only. Copying an instance onto itself would just rewrite
			// each key with its own value, so it returns at once, while a distinct instance with
			// identical values is still copied line by line. A null argument passes this check and
			// fails with NullReferenceException at the first read of passin below.
			if (passin==this)
				return this; 
			
			// Each line reads through the source getter and writes through this instance's setter,
			// so an unset source value arrives as "" and replaces whatever this instance held. The
			// result is a full overwrite, never a merge. Order does not matter, because no two
			// properties share a key.
			AfterCellUpdateHandler = passin.AfterCellUpdateHandler;
			AfterColumnMoveHandler = passin.AfterColumnMoveHandler;
			AfterColumnSizeChangeHandler = passin.AfterColumnSizeChangeHandler;
			AfterEnterEditModeHandler = passin.AfterEnterEditModeHandler;
			AfterExitEditModeHandler = passin.AfterExitEditModeHandler;
			AfterRowActivateHandler = passin.AfterRowActivateHandler;
			AfterRowCollapsedHandler = passin.AfterRowCollapsedHandler;
			AfterRowDeletedHandler = passin.AfterRowDeletedHandler;
			AfterRowTemplateCloseHandler = passin.AfterRowTemplateCloseHandler;
			AfterRowTemplateOpenHandler = passin.AfterRowTemplateOpenHandler;
			AfterRowExpandedHandler = passin.AfterRowExpandedHandler;
			AfterRowInsertHandler = passin.AfterRowInsertHandler;
			AfterRowSizeChangeHandler = passin.AfterRowSizeChangeHandler;
			AfterSelectChangeHandler = passin.AfterSelectChangeHandler;
			BeforeCellChangeHandler = passin.BeforeCellChangeHandler;
			BeforeCellUpdateHandler = passin.BeforeCellUpdateHandler;
			BeforeColumnMoveHandler = passin.BeforeColumnMoveHandler;
			BeforeColumnSizeChangeHandler = passin.BeforeColumnSizeChangeHandler;
			BeforeEnterEditModeHandler = passin.BeforeEnterEditModeHandler;
			BeforeExitEditModeHandler = passin.BeforeExitEditModeHandler;
			BeforeRowActivateHandler = passin.BeforeRowActivateHandler;
			BeforeRowDeactivateHandler = passin.BeforeRowDeactivateHandler;
			BeforeRowCollapsedHandler = passin.BeforeRowCollapsedHandler;
			BeforeRowDeletedHandler = passin.BeforeRowDeletedHandler;
			BeforeRowTemplateCloseHandler = passin.BeforeRowTemplateCloseHandler;
			BeforeRowTemplateOpenHandler = passin.BeforeRowTemplateOpenHandler;
			BeforeRowExpandedHandler = passin.BeforeRowExpandedHandler;
			BeforeRowInsertHandler = passin.BeforeRowInsertHandler;
			BeforeRowSizeChangeHandler = passin.BeforeRowSizeChangeHandler;
			BeforeSelectChangeHandler = passin.BeforeSelectChangeHandler;
			DblClickHandler = passin.DblClickHandler;
			EditKeyDownHandler = passin.EditKeyDownHandler;
			EditKeyUpHandler = passin.EditKeyUpHandler;
			GridCornerImageClickHandler = passin.GridCornerImageClickHandler;
			CellChangeHandler = passin.CellChangeHandler;
			CellClickHandler = passin.CellClickHandler;
			ClickCellButtonHandler = passin.ClickCellButtonHandler;
			ColumnDragHandler = passin.ColumnDragHandler;
			ColumnHeaderClickHandler = passin.ColumnHeaderClickHandler;
			InitializeLayoutHandler = passin.InitializeLayoutHandler;
			InitializeRowHandler = passin.InitializeRowHandler;
			KeyDownHandler = passin.KeyDownHandler;
			KeyUpHandler = passin.KeyUpHandler;
			MouseDownHandler = passin.MouseDownHandler;
			MouseOverHandler = passin.MouseOverHandler;
			MouseOutHandler = passin.MouseOutHandler;
			MouseUpHandler = passin.MouseUpHandler;
			RowSelectorClickHandler = passin.RowSelectorClickHandler;
			TemplateUpdateCellsHandler = passin.TemplateUpdateCellsHandler;
			TemplateUpdateControlsHandler = passin.TemplateUpdateControlsHandler;
			ValueListSelChangeHandler = passin.ValueListSelChangeHandler;
			XmlHTTPResponseHandler = passin.XmlHTTPResponseHandler;			
			// Together with the lines above and below, every one of the seventy properties
			// declared in this class is copied exactly once. A newly added property needs its own
			// line here, or CopyFrom will leave it unchanged.
			AfterXmlHttpResponseProcessed = passin.AfterXmlHttpResponseProcessed;
			BeforeXmlHttpRequest = passin.BeforeXmlHttpRequest;
			BeforeFilterDroppedDown = passin.BeforeFilterDroppedDown;
			AfterFilterDroppedDown = passin.AfterFilterDroppedDown;
			BeforeFilterPopulated = passin.BeforeFilterPopulated;
			AfterFilterPopulated = passin.AfterFilterPopulated;
			BeforeFilterClosed = passin.BeforeFilterClosed;
			AfterFilterClosed = passin.AfterFilterClosed;
			BeforeRowFilterApplied = passin.BeforeRowFilterApplied;
			AfterRowFilterApplied = passin.AfterRowFilterApplied;
			BeforeSortColumnHandler = passin.BeforeSortColumnHandler;
			AfterSortColumnHandler = passin.AfterSortColumnHandler;
			BeforeRowUpdateHandler = passin.BeforeRowUpdateHandler;
			AfterRowUpdateHandler = passin.AfterRowUpdateHandler;
			XmlVirtualScrollHandler = passin.XmlVirtualScrollHandler;
			BeforeClipboardOperation = passin.BeforeClipboardOperation;
			AfterClipboardOperation = passin.AfterClipboardOperation;
			ClipboardError = passin.ClipboardError;
			
			// Returns the receiver, not passin or a new object, so a caller can chain a read such
			// as target.CopyFrom(source).KeyDownHandler.
			return this;
		}
		
	}
}
