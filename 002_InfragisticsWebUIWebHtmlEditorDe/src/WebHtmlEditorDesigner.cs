/*
 * Design-time support for the WebHtmlEditor control: the designer supplies the HTML shown on the
 * design surface, checks the component type before initializing, and exposes a smart-tag action
 * list. That action list is created on first request and cached. Its quick-design handler opens a
 * PropertyBuilder on the designed component.
 */
using System;
using System.Web.UI;
using System.ComponentModel;
using System.Windows.Forms.Design;
using Infragistics.WebUI.Design;
using System.ComponentModel.Design;


namespace Infragistics.WebUI.WebHtmlEditor.Design
{
	/// <summary>
	/// Holds the assembly-qualified design assembly name and the base name for string resources,
	/// both as compile-time constants.
	/// </summary>
	internal class AssemblyRef
	{
		public const string AssemblyFileName = "Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";
		public const string BaseResourceName = "Infragistics.WebUI.WebHtmlEditor.Design.Strings";

	}

	public class WebHtmlEditorDesigner : DesignerBase 
	{
		/// <summary>
		/// Null until ActionLists is first read, then reused for every later read.
		/// </summary>
		private DesignerActionListCollection actionLists;

		protected override void OnQuickDesignClick(object o, EventArgs e)
		{
			PropertyBuilder builder = new PropertyBuilder();
			builder.EditComponent(base.Component);
		}

		public override string GetDesignTimeHtml() 
		{
			ControlCollection controls = ((Control)base.Component).Controls;

			if(this.Component is WebHtmlEditor)
			{
				WebHtmlEditor editor = (WebHtmlEditor)this.Component;
				foreach(BaseToolbarItem item in editor.Toolbar.Items)
				{
			
				}
			}

			return base.GetDesignTimeHtml();
		}

		protected override string GetEmptyDesignTimeHtml()
		{
			return "empty string returned";
		}

		protected override  string GetErrorDesignTimeHtml(Exception e) 
		{
			string s =e.ToString();
			// Only CRLF pairs become <br>, so each exception and stack-trace line shows on its own
			// line in the design-surface HTML. A lone \n stays as is.
			s = s.Replace("\r\n", "<br>");
			return  s;
		}

		public override void Initialize(IComponent component) 
		{
			// Throws only when the component is neither a Control nor an INamingContainer.
			// base.Initialize runs after the check passes.
			if ((!(component is Control)) && (!(component is INamingContainer) )) 
			{
				throw new ArgumentException("Component must be a container control.", "component");
			}
			WebHtmlEditor editor = (WebHtmlEditor)component;
			base.Initialize(component);
		}

		internal void RaiseChanged() 
		{
			// Reports a change with no member descriptor and no old or new values.
			this.RaiseComponentChanged(null, null, null);
		}

		public override DesignerActionListCollection ActionLists 
		{
			get 
			{
				if (this.actionLists == null) 
				{
					// The smart-tag quick-design item calls the PropertyBuilder override above.
					WebHtmlEditorActionList actionList = new WebHtmlEditorActionList(this.Component, new EventHandler(this.OnQuickDesignClick));
					this.actionLists = new DesignerActionListCollection(new DesignerActionList[]{ actionList });
				}
				return this.actionLists;
			}
		}	

		

		protected override bool UsePreviewControl
		{
			get{ return true ;}
		}


		internal class WebHtmlEditorActionList : DesignerBaseDesignerActionList
		{
			internal WebHtmlEditorActionList(IComponent component, EventHandler onQuickDesign) : base(component, onQuickDesign) 
			{
			}

			/// <summary>
			/// Overrides the base list so this editor's smart tag has presets loading disabled.
			/// </summary>
			protected override bool EnableLoadPresets
			{
				get
				{
					return false;
				}
			}
		}

	
	}
}
