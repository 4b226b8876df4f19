#region using directives

using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.Web.UI.Framework.AppStyling;
using Infragistics.Web.UI.Framework.Data;

#endregion

namespace Infragistics.Web.UI.Framework
{
	#region HierarchicalDataBoundControlMain

	/// <summary>
	/// A hierarchical data-bound control that creates the items of its collections. As a flat
	/// data-bound control does, it leaves its work to a RunBot (styles, client state, script
	/// descriptor) and its writing to a renderer, which writes the outer element.
	/// </summary>
	public abstract class HierarchicalDataBoundControlMain : HierarchicalDataBoundControl, IControlMain, INamingContainer, IPostBackDataHandler, IScriptControl
	{
		private RunBot _runBot;
		private RendererBase _renderer;

		protected HierarchicalDataBoundControlMain()
		{
		}

		protected internal abstract HierarchicalUIObject CreateItem();

		protected abstract RendererBase CreateRenderer();

		protected virtual RunBot CreateRunBot()
		{
			return new RunBot(this);
		}

		protected virtual ClientEventsBase CreateClientEvents()
		{
			return null;
		}

		protected ClientEventsBase GetClientEventsObject()
		{
			if (RunBot.ClientEvents == null)
				RunBot.ClientEvents = CreateClientEvents();
			return RunBot.ClientEvents;
		}

		protected StyleBot StyleBot
		{
			get { return RunBot.StyleBot; }
		}

		/// <summary>
		/// What the control's data bot binds through: the root whose items it makes and the
		/// bindings. Without one the control binds nothing.
		/// </summary>
		protected virtual DataBindingManager DataBindingManager
		{
			get { return null; }
		}

		protected virtual void ClearDataItems()
		{
		}

		/// <summary>
		/// As a flat control does, clears the items and has a data bot bind the records of the data
		/// source (a data source control or an IHierarchicalEnumerable) into new ones.
		/// </summary>
		protected override void PerformDataBinding()
		{
			base.PerformDataBinding();
			object source = GetDataSource() ?? DataSource;
			if (DataBindingManager == null || source == null)
				return;

			ClearDataItems();
			new HierarchicalDataBot(this, source, DataBindingManager).DataBind();
		}

		#region IControlMain

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public RunBot RunBot
		{
			get
			{
				if (_runBot == null)
					_runBot = CreateRunBot();
				return _runBot;
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public RendererBase Renderer
		{
			get
			{
				if (_renderer == null)
				{
					_renderer = CreateRenderer();
					_renderer._control = this;
					_renderer._runBot = RunBot;
					_renderer._styleBot = StyleBot;
				}
				return _renderer;
			}
		}

		/// <summary>
		/// The items' templates go among the control's own children.
		/// </summary>
		Control IControlMain.TemplateContainerControl
		{
			get { return this; }
		}

		#endregion // IControlMain

		#region Life cycle

		protected override void OnInit(EventArgs e)
		{
			base.OnInit(e);
			StyleBot.HandleOnInit(this);
			RunBot.HandleOnInit(Context);
			if (Page != null)
				Page.RegisterRequiresPostBack(this);
		}

		protected override void OnPreRender(EventArgs e)
		{
			base.OnPreRender(e);
			if (!DesignMode)
			{
				ScriptManager manager = ScriptManager.GetCurrent(Page);
				if (manager == null)
					throw new InvalidOperationException(SR.GetString("EX_NoScriptManager"));
				manager.RegisterScriptControl(this);
			}
			StyleBot.HandlePreRender();
			RunBot.HandlePreRender();
		}

		/// <summary>
		/// The renderer writes the outer element; script descriptors are registered after it.
		/// </summary>
		protected override void Render(HtmlTextWriter writer)
		{
			RunBot.HandleRenderContents(writer, Renderer);
			RunBot.RegisterScriptDescriptors();
		}

		public bool LoadPostData(string postDataKey, NameValueCollection postCollection)
		{
			return RunBot.HandleLoadPostData(postDataKey, postCollection);
		}

		public void RaisePostDataChangedEvent()
		{
			RunBot.HandleRaisePostDataChangedEvent();
		}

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

		#endregion // Life cycle

		#region ViewState

		protected override object SaveViewState()
		{
			RunBot.HandleSaveViewState();
			return new Triplet(base.SaveViewState(),
				RunBot.HasClientEvents ? ((IStateManager)RunBot.ClientEvents).SaveViewState() : null,
				((IStateManager)RunBot).SaveViewState());
		}

		protected override void LoadViewState(object savedState)
		{
			Triplet state = (Triplet)savedState;
			base.LoadViewState(state.First);
			if (state.Second != null && GetClientEventsObject() != null)
				((IStateManager)RunBot.ClientEvents).LoadViewState(state.Second);
			if (state.Third != null)
				((IStateManager)RunBot).LoadViewState(state.Third);
		}

		protected override void TrackViewState()
		{
			base.TrackViewState();
			if (RunBot.HasClientEvents)
				((IStateManager)RunBot.ClientEvents).TrackViewState();
			((IStateManager)RunBot).TrackViewState();
		}

		#endregion // ViewState
	}

	#endregion // HierarchicalDataBoundControlMain
}
