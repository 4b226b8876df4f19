#region using directives

using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Web;
using System.Web.UI;
using System.Web.Script.Serialization;
using System.Web.UI.WebControls;
using Infragistics.Web.UI.Framework;
using Infragistics.Web.UI.Framework.AppStyling;

#endregion

[assembly: WebResource(Infragistics.Web.UI.Framework.RunBot.ScriptName, "application/x-javascript")]

namespace Infragistics.Web.UI
{
	/// <summary>
	/// A control whose work is done by a RunBot and written by a renderer.
	/// </summary>
	public interface IControlMain
	{
		RunBot RunBot { get; }
		RendererBase Renderer { get; }
		Control TemplateContainerControl { get; }
	}
}

namespace Infragistics.Web.UI.Framework
{
	#region IControlCallback

	/// <summary>
	/// A control that answers client callbacks.
	/// </summary>
	public interface IControlCallback
	{
		void CallbackCreated(CallbackObject callbackObject);
		void CallbackRender(CallbackObject callbackObject);
		void RaiseCallbackEvent(string argument);
	}

	#endregion // IControlCallback

	#region CallbackObject

	/// <summary>
	/// One client callback: the argument the client sent.
	/// </summary>
	public class CallbackObject
	{
		private string _argument;
		private string _response;

		public CallbackObject(string argument)
		{
			_argument = argument;
		}

		public string Argument
		{
			get { return _argument; }
		}

		/// <summary>
		/// The answer that the control writes for the client in CallbackRender.
		/// </summary>
		public string Response
		{
			get { return _response; }
			set { _response = value; }
		}
	}

	#endregion // CallbackObject

	#region ClientEventsBase

	/// <summary>
	/// Base of a control's client-side event handler names, kept by event id.
	/// </summary>
	public abstract class ClientEventsBase : ObjectBase
	{
		protected ClientEventsBase()
			: base(true)
		{
		}

		/// <summary>
		/// Clears every handler.
		/// </summary>
		public virtual void Reset()
		{
			ClearValues();
		}
	}

	#endregion // ClientEventsBase

	#region ControlClientEvents

	/// <summary>
	/// The client events of a control whose client object raises only the one that every client
	/// object raises: Initialize.
	/// </summary>
	public class ControlClientEvents : ClientEventsBase
	{
		/// <summary>
		/// The handler called once the control's client object is set up.
		/// </summary>
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		public string Initialize
		{
			get { return GetValue("Initialize", string.Empty); }
			set { SetValue("Initialize", value); }
		}
	}

	#endregion // ControlClientEvents

	#region RendererBase

	/// <summary>
	/// Writes a control's contents. The control sets the control, RunBot and StyleBot it works
	/// with when it makes the renderer.
	/// </summary>
	public abstract class RendererBase
	{
		internal Control _control;
		internal RunBot _runBot;
		internal StyleBot _styleBot;

		protected RendererBase()
		{
		}

		protected Control Control
		{
			get { return _control; }
		}

		protected RunBot RunBot
		{
			get { return _runBot; }
		}

		protected StyleBot StyleBot
		{
			get { return _styleBot; }
		}

		protected internal abstract void RenderContents(HtmlTextWriter writer);

		/// <summary>
		/// Adds the class attribute to the next tag, unless cssClass is empty.
		/// </summary>
		protected static void AddClass(HtmlTextWriter writer, string cssClass)
		{
			if (cssClass.Length > 0)
				writer.AddAttribute(HtmlTextWriterAttribute.Class, cssClass);
		}
	}

	#endregion // RendererBase

	#region RunBot

	/// <summary>
	/// Does the common work of a control: its style set settings, client events, app styling,
	/// rendering through its renderer, and callbacks.
	/// </summary>
	public class RunBot : IStateManager, IProvideAppStyling
	{
		private const string StyleSetNameID = "ssn";
		private const string StyleSetPathID = "ssp";
		private const string ClientStateID = "cs";
		internal const string ScriptName = "Infragistics.Web.UI.Scripts.ExtenderBase.js";

		private WebControl _control;
		private StyleBot _styleBot;
		private ClientEventsBase _clientEvents;
		private StateBag _state;
		private string _imageDirectory;
		private ParsedStyleCollection _parsedStyles;
		private CallbackObject _callbackObject;
		private IDictionary<string, object> _clientState;

		public RunBot(WebControl control)
		{
			_control = control;
			_state = new StateBag();
		}

		public WebControl Control
		{
			get { return _control; }
		}

		public StyleBot StyleBot
		{
			get
			{
				if (_styleBot == null)
					_styleBot = new StyleBot(_control, this);
				return _styleBot;
			}
		}

		public string StyleSetName
		{
			get { return (string)_state[StyleSetNameID] ?? string.Empty; }
			set { _state[StyleSetNameID] = value; }
		}

		public string StyleSetPath
		{
			get { return (string)_state[StyleSetPathID] ?? string.Empty; }
			set { _state[StyleSetPathID] = value; }
		}

		/// <summary>
		/// Events made on a control that already tracks its state are tracked at once, so that
		/// those set in code are saved.
		/// </summary>
		public ClientEventsBase ClientEvents
		{
			get { return _clientEvents; }
			set
			{
				_clientEvents = value;
				if (value != null && ((IStateManager)_state).IsTrackingViewState)
					((IStateManager)value).TrackViewState();
			}
		}

		public bool HasClientEvents
		{
			get { return _clientEvents != null; }
		}

		/// <summary>
		/// Values the client script keeps for the control. They go to the client in the hidden
		/// field ClientID + "_clientState" and come back from it on a postback.
		/// </summary>
		public IDictionary<string, object> ClientState
		{
			get
			{
				if (_clientState == null)
				{
					string saved = (string)_state[ClientStateID];
					_clientState = string.IsNullOrEmpty(saved) ? new Dictionary<string, object>() : ReadClientState(saved);
				}
				return _clientState;
			}
		}

		private static IDictionary<string, object> ReadClientState(string text)
		{
			IDictionary<string, object> values = new JavaScriptSerializer().DeserializeObject(text) as IDictionary<string, object>;
			return values ?? new Dictionary<string, object>();
		}

		private string WriteClientState()
		{
			return new JavaScriptSerializer().Serialize(ClientState);
		}

		#region Life cycle

		/// <summary>
		/// On a request, registers the style sheet links of the control's style set at the
		/// control's PreRender, once the set is final; the page header takes them then. The
		/// designer has no request.
		/// </summary>
		public virtual void HandleOnInit(HttpContext context)
		{
			if (context != null)
				_control.PreRender += delegate { StyleBot.HandleInitializeStyles(); };
		}

		/// <summary>
		/// Registers the hidden field that carries the client state.
		/// </summary>
		public virtual void HandlePreRender()
		{
			if (_control.Page != null)
				ScriptManager.RegisterHiddenField(_control, ClientStateField, WriteClientState());
		}

		/// <summary>
		/// Keeps the client state that goes to the client, so that the next postback can tell
		/// whether the client changed it.
		/// </summary>
		public virtual void HandleSaveViewState()
		{
			_state[ClientStateID] = WriteClientState();
		}

		/// <summary>
		/// Writes the renderer's contents. In the designer the output is captured so that the
		/// style sheets can be put in front of it.
		/// </summary>
		public virtual void HandleRenderContents(HtmlTextWriter writer, RendererBase renderer)
		{
			HtmlTextWriter target = StyleBot.HandleInitRender(writer);
			StyleBot.HandleRender(target);
			if (renderer != null)
				renderer.RenderContents(target);
			StyleBot.HandlePostRender2();
		}

		public virtual void RegisterScriptDescriptors()
		{
			IScriptControl scriptControl = _control as IScriptControl;
			ScriptManager manager = _control.Page == null ? null : ScriptManager.GetCurrent(_control.Page);
			if (scriptControl != null && manager != null)
				manager.RegisterScriptDescriptors(scriptControl);
		}

		/// <summary>
		/// Hands the client event handlers that are set to the client object.
		/// </summary>
		public virtual void PopulateScriptDescriptor(ScriptBehaviorDescriptor descriptor)
		{
			if (HasClientEvents && !_clientEvents.IsEmpty)
				descriptor.AddProperty("clientEvents", _clientEvents.SaveClientState());
		}

		/// <summary>
		/// The script of the client object ("ExtenderBase").
		/// </summary>
		public virtual IEnumerable<ScriptReference> GetScriptReferences()
		{
			return new ScriptReference[] { new ScriptReference(ScriptName, typeof(RunBot).Assembly.FullName) };
		}

		private string ClientStateField
		{
			get { return _control.ClientID + "_clientState"; }
		}

		/// <summary>
		/// Takes the client state posted in the control's field. True when it differs from the
		/// state that was sent to the client.
		/// </summary>
		public virtual bool HandleLoadPostData(string postDataKey, NameValueCollection postCollection)
		{
			string posted = postCollection[ClientStateField];
			if (posted == null || posted == (string)_state[ClientStateID])
				return false;

			_clientState = ReadClientState(posted);
			return true;
		}

		public virtual void HandleRaisePostDataChangedEvent()
		{
		}

		/// <summary>
		/// Hands the client's callback to the control as a new CallbackObject.
		/// </summary>
		public virtual void HandleRaiseCallbackEvent(string argument)
		{
			_callbackObject = new CallbackObject(argument);
			IControlCallback callback = _control as IControlCallback;
			if (callback != null)
				callback.CallbackCreated(_callbackObject);
		}

		/// <summary>
		/// Lets the control write its answer to the current callback, and gives that answer.
		/// </summary>
		public virtual string HandleGetCallbackResult()
		{
			IControlCallback callback = _control as IControlCallback;
			if (callback == null || _callbackObject == null)
				return null;
			callback.CallbackRender(_callbackObject);
			return _callbackObject.Response;
		}

		/// <summary>
		/// Adds an attribute that only the control's client script reads.
		/// </summary>
		public void AddXAttribute(HtmlTextWriter writer, string name, string value)
		{
			if (!string.IsNullOrEmpty(value))
				writer.AddAttribute(name, value);
		}

		#endregion // Life cycle

		#region IProvideAppStyling

		public virtual AppStyleInfo AppStyleInfo
		{
			get { return StyleInfoCatalog.GetAppStyleInfo(StyleInfoNames.Shared); }
		}

		public virtual string StylePrefix
		{
			get { return AppStyleInfo.CssPrefix; }
		}

		public virtual string StyleSheetFileName
		{
			get { return AppStyleInfo.CssFileName; }
		}

		public string ImageDirectory
		{
			get { return _imageDirectory; }
			set { _imageDirectory = value; }
		}

		public ParsedStyleCollection ParsedStyles
		{
			get { return _parsedStyles; }
			set { _parsedStyles = value; }
		}

		#endregion // IProvideAppStyling

		#region IStateManager

		bool IStateManager.IsTrackingViewState
		{
			get { return ((IStateManager)_state).IsTrackingViewState; }
		}

		void IStateManager.TrackViewState()
		{
			((IStateManager)_state).TrackViewState();
		}

		object IStateManager.SaveViewState()
		{
			return ((IStateManager)_state).SaveViewState();
		}

		void IStateManager.LoadViewState(object state)
		{
			((IStateManager)_state).LoadViewState(state);
		}

		#endregion // IStateManager
	}

	#endregion // RunBot

	#region StyleInfoRunBot

	/// <summary>
	/// The RunBot of a control that is styled by its own entry of the style info catalog.
	/// </summary>
	internal class StyleInfoRunBot : RunBot
	{
		private StyleInfoNames _styleInfo;

		public StyleInfoRunBot(WebControl control, StyleInfoNames styleInfo)
			: base(control)
		{
			_styleInfo = styleInfo;
		}

		public override AppStyleInfo AppStyleInfo
		{
			get { return StyleInfoCatalog.GetAppStyleInfo(_styleInfo); }
		}
	}

	#endregion // StyleInfoRunBot
}
