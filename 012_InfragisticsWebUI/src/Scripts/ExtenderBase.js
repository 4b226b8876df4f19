// The client object of the framework's controls: a behaviour on the control's element. It keeps
// the client event handlers it is given and calls the Initialize handler once it is set up.
ExtenderBase = function(element)
{
	ExtenderBase.initializeBase(this, [element]);
	this._clientEvents = null;
};

ExtenderBase.prototype =
{
	get_clientEvents: function()
	{
		return this._clientEvents;
	},

	set_clientEvents: function(value)
	{
		this._clientEvents = value;
	},

	initialize: function()
	{
		ExtenderBase.callBaseMethod(this, "initialize");
		var handler = this._clientEvents ? window[this._clientEvents.Initialize] : null;
		if (typeof (handler) === "function")
			handler(this, Sys.EventArgs.Empty);
	}
};

ExtenderBase.registerClass("ExtenderBase", Sys.UI.Behavior);

if (typeof (Sys) !== "undefined")
	Sys.Application.notifyScriptLoaded();
