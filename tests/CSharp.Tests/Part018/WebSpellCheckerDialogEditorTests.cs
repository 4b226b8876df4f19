/*
 * Checks the designer editor that lets a property pick a spell checker dialog from the page, and
 * the dialog's resolved style-set folder. A RealProxy plays the designer host and answers only its
 * Container. Browser acts as the property browser: it returns that host, records what the editor
 * put in the drop-down, and selects the entry at Pick.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Linq;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using Infragistics.WebUI.WebSpellChecker;
using Infragistics.WebUI.WebSpellChecker.Design;
using Xunit;

namespace CSharp.Tests.Part018
{
	public class WebSpellCheckerDialogEditorTests
	{
		/// <summary>The designer host of a page: only its container is read.</summary>
		sealed class Host : RealProxy
		{
			readonly IContainer container;
			public Host(IContainer container) : base(typeof(IDesignerHost)) { this.container = container; }
			public override IMessage Invoke(IMessage msg)
			{
				var call = (IMethodCallMessage)msg;
				// Every call other than the Container getter returns null.
				return new ReturnMessage(call.MethodName == "get_Container" ? container : null, null, 0, call.LogicalCallContext, call);
			}
		}

		/// <summary>The property browser: shows the drop-down and picks the entry at an index, as a user would.</summary>
		sealed class Browser : IServiceProvider, IWindowsFormsEditorService
		{
			public IDesignerHost Host;
			public string[] Listed;
			public int Pick;
			public object GetService(Type t) => t == typeof(IDesignerHost) ? Host : t == typeof(IWindowsFormsEditorService) ? this : null;
			public void DropDownControl(Control control)
			{
				var list = (ComboBox)control;
				Listed = list.Items.Cast<object>().Select(o => o.ToString()).ToArray();
				list.SelectedIndex = Pick;
			}
			public void CloseDropDown() { }
			public DialogResult ShowDialog(Form dialog) => DialogResult.None;
		}

		[Fact]
		public void EditorListsThePageDialogsAndTakesThePickedOne()
		{
			var page = new Container();
			page.Add(new WebSpellCheckerDialog { ID = "SpellDialog1" });
			page.Add(new System.Web.UI.WebControls.TextBox { ID = "Text1" });
			page.Add(new WebSpellCheckerDialog { ID = "SpellDialog2" });
			var browser = new Browser { Host = (IDesignerHost)new Host(page).GetTransparentProxy(), Pick = 1 };

			// No descriptor context is passed; the editor finds the page through the service
			// provider alone.
			object value = new WebSpellCheckerDialogEditor().EditValue(null, browser, "SpellDialog1");

			// The text box is left out of the list, so only dialogs are offered, in container
			// order; index 1 selects the second dialog.
			Assert.Equal(new[] { "SpellDialog1", "SpellDialog2" }, browser.Listed);
			Assert.Equal("SpellDialog2", value);
		}

		[Fact]
		public void DialogTakesTheStyleSetFolderFromTheDesignTimeSettings()
		{
			// Outside a request the shared settings come from the design assembly's manager, loaded by name.
			Assert.Equal("~/ig_res", new WebSpellCheckerDialog().StyleSetPathResolved);
			// A trailing slash is trimmed from the set path.
			Assert.Equal("~/themes", new WebSpellCheckerDialog { StyleSetPath = "~/themes/" }.StyleSetPathResolved);
		}
	}
}
