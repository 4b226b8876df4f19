/*
 * Base class for a data-bound web control that hands most of its page life-cycle work to a lazily
 * created RunBot. That work includes styling, client events, script registration, post data and
 * callbacks, while the markup comes from a lazily created renderer wired to the same RunBot and
 * StyleBot. The data source is resolved into one cached DataSourceObject that wraps either a data
 * source control found by the base class or the object assigned to DataSource, and it is rebuilt
 * whenever DataSource or the source's view changes. PerformSelect binds through a
 * subclass-supplied DataBindingManager when there is one. View state is saved as a positional list
 * that LoadViewState reads back in the same order.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Collections;
using System.Web;
using System.Drawing.Design;
using System.Web.UI.Design.WebControls;
using Infragistics.Web.UI.Framework.AppStyling;

namespace Infragistics.Web.UI.Framework.Data
{
	public abstract class FlatDataBoundControl : DataBoundControl, IControlMain, IDataBoundControl, INamingContainer, IPostBackDataHandler, IScriptControl, IControlCallback, ICallbackEventHandler, IUltraLicensedComponent
	{
		#region Constructor and protected member
		/// <summary>
		/// License validation runs per instance; a NullReferenceException from it is swallowed,
		/// leaving license null, which Dispose and IUltraLicensedComponent.License both tolerate.
		/// </summary>
		public FlatDataBoundControl()
		{
            try
            {
                this.license = LicenseManager.Validate(this.GetType(), this) as UltraLicense;
            }
            catch (System.NullReferenceException)
            {
            }
		}
		
		
		private object _dataSource;
		private DataSourceObject _dataSourceObject;
		/// <summary>
		/// False means the cached DataSourceObject must have its DataSource reassigned on the next
		/// GetDataSource call; the DataSource setter and OnDataSourceViewChanged clear it, and only
		/// GetDataSource sets it.
		/// </summary>
		private bool _dataSourceObjectValid;

		private System.Web.UI.Control _templateControl;
		private RendererBase _renderer;
		/// <summary>
		/// Created on first use through the RunBot property, which also backs StyleSetName,
		/// StyleSetPath, StyleBot and client events, so reading any of those creates it.
		/// </summary>
		private RunBot _runBot;

		protected abstract RendererBase CreateRenderer();

		[System.ComponentModel.Editor("Infragistics.Web.UI.DesignerFx.StyleSetNameEditor", typeof(System.Drawing.Design.UITypeEditor))]
		[LocalizedDescription("LD_StyleSetName")]
		[DefaultValue("")]
		[LocalizedCategory("LC_AppStyling")]
		public string StyleSetName
		{
			get
			{
				return RunBot.StyleSetName;
			}
			set
			{
				RunBot.StyleSetName = value;
			}
		}

		[LocalizedCategory("LC_AppStyling")]
		[DefaultValue("")]
		[LocalizedDescription("LD_StyleSetPath")]
		public string StyleSetPath
		{
			get
			{
				return RunBot.StyleSetPath;
			}
			set
			{
				RunBot.StyleSetPath = value;
			}
		}

		[DefaultValue(null)]
		[Bindable(true)]
		[Themeable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override object DataSource
		{
			get
			{
				return _dataSource;
			}
			set
			{
				// set the flag to indicate that the cached datasource object is out of date as DataSource property can be
				// set before the DataSourceObject property "value" is evaluated.
				_dataSourceObjectValid = false;

				_dataSource = value;
				// Lets the base DataBoundControl note the change so the control is rebound before
				// rendering.
				OnDataPropertyChanged();
			}
		}
		#endregion

		#region Overriden Data Bound control methods
		void IDataBoundControl.ClearDataItems()
		{
			ClearDataItems();
		}

		/// <summary>
		/// No-op by default; PerformSelect calls it before binding so a subclass can drop the items
		/// of the previous binding.
		/// </summary>
		protected virtual void ClearDataItems()
		{
		}

		DataSourceSelectArguments IDataBoundControl.CreateDataSourceSelectArguments()
		{
			return CreateDataSourceSelectArguments();
		}

		protected override DataSourceSelectArguments CreateDataSourceSelectArguments()
		{
			return new DataSourceSelectArguments();
		}

		protected internal virtual ObjectCollection CreateItemsCollection(CollectionUIObject item)
		{
			return null;
		}

		/// <summary>
		/// Returning null, as here, makes PerformSelect fall back to the standard base selection.
		/// </summary>
		protected virtual DataBindingManager CreateDataBindingManager(WebControl control)
		{
			return null;
		}
		protected internal virtual CollectionUIObject CreateItem() 
		{ 
			return null;
		}

		/// <summary>
		/// Kept only as a string here; nothing in this class parses or splits it.
		/// </summary>
		string _dataKeyFields = string.Empty;
		[LocalizedDescription("LD_WDG_P_DataKeyFields")]
		[LocalizedCategory("LC_Data")]
		[DefaultValue("")]
		public string DataKeyFields
		{
			get { return _dataKeyFields; }
			set
			{
				_dataKeyFields = value;
			}
		}

		#region DataSourceObject and helper methods
		[NotifyParentProperty(true)]
		private DataSourceObject DataSourceObject
		{
			// With the default CreateDataSourceObject this getter never returns null, because it
			// builds an empty wrapper on first access.
			get
			{
				if (_dataSourceObject == null)
				{
					_dataSourceObject = CreateDataSourceObject(null);
				}
				return _dataSourceObject;
			}
			set
			{
				_dataSourceObject = value;
			}
		}

		/// <summary>
		/// Tests the field without creating a wrapper, so TrackViewState does not instantiate one
		/// just to track it.
		/// </summary>
		private bool HasDataSourceObject
		{
			get
			{
				return (_dataSourceObject != null);
			}
		}

		/// <summary>
		/// Outside design mode, when the cached wrapper is stale the base is asked for a data
		/// source control first, and that control wins over DataSource. For example, if both
		/// DataSourceID and DataSource are set, the control is wrapped. When neither exists, null
		/// is returned and the flag stays false, so the next call tries again.
		/// </summary>
		protected override System.Web.UI.IDataSource GetDataSource()
		{
			if (DesignMode)
				return base.GetDataSource();

			// create new datasource object if the DataSource is provided directly as no datasource control exist on the markup
			// and datasourceobject is null.
			if (DataSourceObject == null || !_dataSourceObjectValid)
			{
				IDataSource dataSource = base.GetDataSource();

				if (dataSource == null && DataSource == null)
				{
                    return null;
				}
                DataSourceObject.DataSource = (dataSource == null) ? DataSource : dataSource;
				_dataSourceObjectValid = true;
			}

			if (_dataSourceObjectValid)
			{
				return DataSourceObject;
			}
            
			return null;
		}

		// describes datasourceObject we're going to use for this databound control.
		protected virtual DataSourceObject CreateDataSourceObject(object dataSource)
		{
			return new DataSourceObject(this, dataSource);
		}
		
		/// <summary>
		/// DataMember names the view to fetch from the wrapper; sources that are not a
		/// DataSourceObject yield null.
		/// </summary>
		public virtual DataSourceObjectView GetDataView()
		{
			IDataSource source = GetDataSource();
			DataSourceObject dsObject = source as DataSourceObject;
			// Only support our DataSourceObject where the DataMember is the name of our DataSourceObjectView
			if (dsObject != null)
				return dsObject.GetView(DataMember) as DataSourceObjectView;
			return null;
		}

		/// <summary>
		/// The data source signalled a change, so the cached wrapper is marked stale and
		/// GetDataSource reassigns its source next time.
		/// </summary>
		protected override void OnDataSourceViewChanged(object sender, EventArgs e)
		{
			base.OnDataSourceViewChanged(sender, e);
			_dataSourceObjectValid = false;
		}
		/// <summary>
		/// When an object is assigned directly to DataSource and a rebind is pending, DataBind is
		/// called at once instead of going through the base checks.
		/// </summary>
		protected override void EnsureDataBound()
		{
			// Enable Databinding directly to DataSource without using ContentTemplate which is slow
			if (RequiresDataBinding && DataSource != null)
			{
				DataBind();
			}
			else
			{
				base.EnsureDataBound();
			}
		}

		/// <summary>
		/// With a data binding manager, the items are cleared and a data bot binds the records of
		/// the data source into new ones; without one, the base selects as usual.
		/// </summary>
		protected override void PerformSelect()
		{
			DataBindingManager manager = CreateDataBindingManager(this);
			if (manager == null)
			{
				base.PerformSelect();
				return;
			}

			// DataBinding is raised and the control is marked bound before the old items are
			// cleared, so the new records replace them rather than being appended.
			OnDataBinding(EventArgs.Empty);
			RequiresDataBinding = false;
			MarkAsDataBound();
			ClearDataItems();

			// Outside design mode GetDataSource returns the wrapper, or null when nothing is set,
			// so the DSDataBot branch is the usual one. A null source binds nothing but still
			// raises DataBound.
			object source = GetDataSource() ?? DataSource;
			if (source is DataSourceObject)
				new DSDataBot(this, source, manager).DataBind();
			else if (source is IDataSource)
				new FlatDataBot(this, source, manager).DataBind();
			else if (source != null)
				new EnumDataBot(this, source, manager).DataBind();

			OnDataBound(EventArgs.Empty);
		}
		#endregion // DataSourceObject and helper methods 
		#endregion // Overriden Data Bound control methods


		#region Overridden Control methods

		/// <summary>
		/// All markup is produced by the renderer through RunBot.
		/// </summary>
		protected override void RenderContents(HtmlTextWriter writer)
		{
			RunBot.HandleRenderContents(writer, Renderer);
		}

		protected override void CreateChildControls()
		{
			base.CreateChildControls();
			EnsureTemplates();
		}

		/// <summary>
		/// WebControl's begin and end tags are skipped, so the renderer writes the whole element.
		/// Script descriptors are registered during Render, which is when ScriptManager expects
		/// script controls to register them.
		/// </summary>
		protected override void Render(HtmlTextWriter writer)
		{
			RenderContents(writer);

			RunBot.RegisterScriptDescriptors();
		}
		#endregion
		
		# region Templating Support
		
		public virtual void EnsureTemplates()
		{
		}

		public virtual void ClearTemplates()
		{
		}

		/// <summary>
		/// Adds one child control with ID "Templates" on first access and reuses it afterwards.
		/// </summary>
		protected internal virtual Control TemplateContainerControl
		{
			get
			{
				if (_templateControl == null)
				{
					_templateControl = new Control();
					_templateControl.ID = "Templates";
					
					this.Controls.Add(_templateControl);					
				}
				return _templateControl;
			}
		}
		#endregion


		#region ViewState
		/// <summary>
		/// Slot order is 0 base state, 1 client events or null, 2 RunBot, 3 ControlStyle, 4
		/// DataSourceObject. LoadViewState reads the slots by these positions, so the two methods
		/// must change together. The DataSourceObject getter creates a wrapper if none exists, so
		/// slot 4 is normally present.
		/// </summary>
		protected override object SaveViewState()
		{
			RunBot.HandleSaveViewState();
			ArrayList list = new ArrayList(5);
			list.Add(base.SaveViewState());
			list.Add(!RunBot.HasClientEvents ? null : ((IStateManager)RunBot.ClientEvents).SaveViewState());
			list.Add(((IStateManager)RunBot).SaveViewState());
			list.Add(((IStateManager)ControlStyle).SaveViewState());
			if (DataSourceObject != null) 
			{
				list.Add(((IStateManager)this.DataSourceObject).SaveViewState());
			}
            
            return list;
		}

		/// <summary>
		/// The client events object is obtained through GetClientEventsObject, so saved client
		/// events restore even when no events object exists yet on this request.
		/// </summary>
		protected override void LoadViewState(object savedState)
		{
			ArrayList list = savedState as ArrayList;
            if (list != null && list.Count > 1)
			{
				base.LoadViewState(list[0]);
				if (list[1] != null)
				{
					ClientEventsBase clientEvents = GetClientEventsObject();
					if (clientEvents != null)
					{
						((IStateManager)clientEvents).LoadViewState(list[1]);
					}
				}
				if (list[2] != null)
				{
					((IStateManager)RunBot).LoadViewState(list[2]);
				}
				if (list[3] != null)
				{
					((IStateManager)(ControlStyle)).LoadViewState(list[3]);
				}
				if (list[4] != null)
				{
					((IStateManager)DataSourceObject).LoadViewState(list[4]);
				}
			}
		}
		/// <summary>
		/// Starts tracking in the same pieces that SaveViewState writes, so changes made after this
		/// point are saved.
		/// </summary>
		protected override void TrackViewState()
		{
			base.TrackViewState();

			if (RunBot.HasClientEvents)
			{
				((IStateManager)RunBot.ClientEvents).TrackViewState();
			}
			((IStateManager)RunBot).TrackViewState();
			((IStateManager)(ControlStyle)).TrackViewState();

			if (HasDataSourceObject)
			{
				((IStateManager)(this.DataSourceObject)).TrackViewState();
			}
		}
		#endregion
		
		#region Event management
		/// <summary>
		/// Registering for postback makes the page call LoadPostData on every postback, even when
		/// no form field carries this control's name.
		/// </summary>
		protected override void OnInit(EventArgs e)
		{
			base.OnInit(e);
			StyleBot.HandleOnInit(this);
			RunBot.HandleOnInit(this.Context);
			if (this.Page != null)
			{
				Page.RegisterRequiresPostBack(this);
			}
			EnsureTemplates();
		}

		/// <summary>
		/// ScriptManager.GetCurrent returns null when the page has no ScriptManager; the resulting
		/// NullReferenceException is turned into an InvalidOperationException with a localized
		/// message.
		/// </summary>
		protected override void OnPreRender(EventArgs e)
		{
			base.OnPreRender(e);
			if (!this.DesignMode)
			{
                try
                {
                    ScriptManager.GetCurrent(Page).RegisterScriptControl(this);
                }
                catch (System.NullReferenceException)
                {
                    // the manager doesn't exist
                    throw new InvalidOperationException(SR.GetString("EX_NoScriptManager"));
                }
			}
			StyleBot.HandlePreRender();
			EnsureTemplates();

			RunBot.HandlePreRender();
		}
        #endregion

        protected Infragistics.Web.UI.Framework.AppStyling.StyleBot StyleBot
        {
            get
            {
                return RunBot.StyleBot;
            }
        }
		protected virtual ClientEventsBase CreateClientEvents()
		{
			return null;
		}

		/// <summary>
		/// Stays null when CreateClientEvents is not overridden, because the null result is stored
		/// and retried on each call.
		/// </summary>
		protected ClientEventsBase GetClientEventsObject()
		{
			if (RunBot.ClientEvents == null)
			{
				RunBot.ClientEvents = this.CreateClientEvents();
			}
			return RunBot.ClientEvents;
		}

		/// <summary>
		/// Found by name by the designer serializer together with ResetClientEvents, so events are
		/// persisted only when an events object exists and is not empty.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeClientEvents()
		{
			return ((RunBot.HasClientEvents) && (!(RunBot.ClientEvents.IsEmpty)));
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetClientEvents()
		{
			if (ShouldSerializeClientEvents())
			{
				RunBot.ClientEvents.Reset();
			}
		}

		#region IControlMain implementation
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public RendererBase Renderer
		{
			get
			{
				if (this._renderer == null)
				{
					this._renderer = CreateRenderer();
					this._renderer._control = this;
					this._renderer._runBot = RunBot;
					this._renderer._styleBot = StyleBot;
				}
				return _renderer;
			}
			set
			{
				_renderer = value;
			}
		}
			
		Control IControlMain.TemplateContainerControl
		{
			get
			{
				return this.TemplateContainerControl;
			}
		}
        #endregion //IControlMain implementation

        #region RunBot implementation
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public virtual RunBot RunBot
		{
			get
			{
				if (_runBot == null)
				{
					_runBot = CreateRunBot();
				}
				return _runBot;
			}
		}

		protected virtual RunBot CreateRunBot()
		{
			return new RunBot(this);
		}

		#region Schedule
		// It's here because I need to call protected methods.
		public bool LoadPostData(string postDataKey, System.Collections.Specialized.NameValueCollection postCollection)
		{
			return _runBot.HandleLoadPostData(postDataKey, postCollection);
		}

		public void RaisePostDataChangedEvent()
		{
			_runBot.HandleRaisePostDataChangedEvent();
		}

		/// <summary>
		/// Yields exactly one behavior descriptor of client type "ExtenderBase" bound to ClientID,
		/// with its properties filled in by RunBot.
		/// </summary>
		public IEnumerable<ScriptDescriptor> GetScriptDescriptors()
		{
			ScriptBehaviorDescriptor descriptor = new ScriptBehaviorDescriptor("ExtenderBase", ClientID);
			descriptor.ID = ClientID;
			RunBot.PopulateScriptDescriptor(descriptor);

			yield return descriptor;
		}

		public IEnumerable<ScriptReference> GetScriptReferences()
		{
			return RunBot.GetScriptReferences();
		}

		void IControlCallback.CallbackCreated(CallbackObject callbackObject)
		{
			this.CallbackCreated(callbackObject);
		}
		void IControlCallback.CallbackRender(CallbackObject callbackObject)
		{
			this.CallbackRender(callbackObject);
		}
		/// <summary>
		/// Callback arguments reach here from ICallbackEventHandler.RaiseCallbackEvent, and the
		/// reply is read afterwards through GetCallbackResult, both via RunBot.
		/// </summary>
		void IControlCallback.RaiseCallbackEvent(string argument)
		{
			RunBot.HandleRaiseCallbackEvent(argument);
		}
		// The page hands a client callback to the control through ICallbackEventHandler.
		void ICallbackEventHandler.RaiseCallbackEvent(string eventArgument)
		{
			((IControlCallback)this).RaiseCallbackEvent(eventArgument);
		}
		string ICallbackEventHandler.GetCallbackResult()
		{
			return RunBot.HandleGetCallbackResult();
		}
		protected virtual void CallbackCreated(CallbackObject callbackObject)
		{
		}
		protected virtual void CallbackRender(CallbackObject callbackObject)
		{
		}
		#endregion //Schedule
		#endregion
		#region Licensing support
        private UltraLicense license;

        /// <summary>
        /// The license is disposed once and nulled, so a second Dispose skips it.
        /// </summary>
        public override void Dispose()
        {
            if (this.license != null)
            {
                this.license.Dispose();
                this.license = null;
            }
            base.Dispose();
        }

		UltraLicense IUltraLicensedComponent.License
		{
			get
			{
				return this.license;
			}
		}
		#endregion
	}
}
