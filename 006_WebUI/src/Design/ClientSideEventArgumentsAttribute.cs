using System;

namespace Infragistics.WebUI.Design
{
	/// <summary>
	/// Names the arguments that the browser passes to the handler of a client-side event, for
	/// example "oButton, oEvent". The design-time event editor reads it to write the handler's
	/// signature.
	/// </summary>
	[AttributeUsage(AttributeTargets.Property, AllowMultiple = false, Inherited = true)]
	public sealed class ClientSideEventArgumentsAttribute : Attribute
	{
		private string arguments;

		public ClientSideEventArgumentsAttribute(string arguments)
		{
			this.arguments = arguments;
		}

		/// <summary>
		/// The argument list, separated by commas.
		/// </summary>
		public string Arguments
		{
			get { return this.arguments; }
		}
	}
}
