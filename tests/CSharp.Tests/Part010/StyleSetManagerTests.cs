/*
 * Drives the style set manager dialog through its real controls and then checks the style set
 * library on disk. Helpers find controls by name, click toolbar buttons, set and read role checks,
 * and select a set. Show runs a scripted sequence once the modal dialog is up and rethrows any
 * failure. Each later dialog start reads back what the earlier one wrote. Timers answer the modal
 * confirmation box that OK raises.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Web.AppStyling;
using Infragistics.Win.UltraWinListView;
using Xunit;

namespace CSharp.Tests.Part010
{
	/// <summary>
	/// The style set manager as its start builds it, worked on screen as a user would: tool
	/// buttons, the name box, the role checks, OK and the confirmation.
	/// </summary>
	public class StyleSetManagerTests
	{
		/// <summary>
		/// Searches child controls recursively and takes the first match; a missing name throws.
		/// </summary>
		static Control Find( Form dialog, string name) => dialog.Controls.Find( name, true)[0];

		static void Tool( Form dialog, string key) => ((ToolStrip)Find( dialog, "_StyleSetListDropDown_Toolbars_Dock_Area_Top")).Items[key].PerformClick();

		/// <summary>
		/// Exactly one role item must have the key.
		/// </summary>
		static void Check( Form dialog, string role, bool check) =>
			((UltraListView)Find( dialog, "lvComponentRoles")).Items.Cast<UltraListViewItem>().Single( i => i.Key == role).CheckState = check ? CheckState.Checked : CheckState.Unchecked;

		static string Checked( Form dialog) => string.Join( ",", ((UltraListView)Find( dialog, "lvComponentRoles")).Items.Cast<UltraListViewItem>()
			.Where( i => i.CheckState == CheckState.Checked).Select( i => i.Key));

		static void Select( Form dialog, string set)
		{
			// IndexOf gives -1 for an unknown set, which clears the selection.
			ListBox sets = Descendants( dialog).OfType<ListBox>().Single();
			sets.SelectedIndex = sets.Items.Cast<object>().Select( i => i.ToString()).ToList().IndexOf( set);
		}

		static System.Collections.Generic.IEnumerable<Control> Descendants( Control parent) =>
			parent.Controls.Cast<Control>().SelectMany( c => new[] { c }.Concat( Descendants( c)));

		/// <summary>
		/// Set names are the library's subdirectory names, sorted so the comparison is
		/// order-independent.
		/// </summary>
		static string Sets( string library) => string.Join( ",", Directory.GetDirectories( library).Select( Path.GetFileName).OrderBy( n => n));

		/// <summary>
		/// Shows the dialog and works it once shown; a failure closes it and is thrown here.
		/// </summary>
		static DialogResult Show( StyleSetManagerDialog dialog, Action work)
		{
			Exception failure = null;
			// ShowDialog blocks until the dialog closes, so the work runs from Shown while the
			// dialog's message loop is running.
			dialog.Shown += delegate
			{
				try { work(); }
				catch (Exception e) { failure = e; dialog.DialogResult = DialogResult.Abort; }
			};
			DialogResult result = dialog.ShowDialog( false);
			if (failure != null)
				throw new Exception( "On screen", failure);
			return result;
		}

		[Fact]
		public void SetsAreAddedRenamedRemovedAndOkWritesOrDeletesTheCheckedRolesFiles()
		{
			string library = Path.Combine( Path.GetTempPath(), "part010-" + Guid.NewGuid().ToString( "N"));
			string gridCss = Path.Combine( library, "Blue", "ig_dataGrid.css");
			try
			{
				string added = null, renamed = null;
				StyleSetManagerDialog dialog = StyleSetManager.CreateDialog( library, null);
				Assert.Equal( DialogResult.OK, Show( dialog, () =>
				{
					// The first Add creates StyleSet1. After "Blue" is typed, Add creates Blue,
					// and Remove then leaves only Blue.
					Tool( dialog, "Add");
					added = Sets( library);
					Find( dialog, "txtStyleSetName").Text = "Blue";
					Tool( dialog, "Add");
					renamed = Sets( library);
					Tool( dialog, "Remove");
					Check( dialog, "WebDataGrid", true);
					((Button)Find( dialog, "btnOK")).PerformClick();
				}));
				Assert.Equal( "StyleSet1", added);
				Assert.Equal( "Blue,StyleSet1", renamed);
				Assert.Equal( "Blue", Sets( library));
				Assert.Equal( new[] { "ig_dataGrid.css" }, Directory.GetFiles( Path.Combine( library, "Blue")).Select( Path.GetFileName));
				string css = File.ReadAllText( gridCss);
				Assert.Contains( ".igg_BlueControl", css);
				// The written CSS carries the grid's class names with the set's name after the
				// prefix, e.g. igg_BlueRowSelector.
				Assert.Contains( ".igg_BlueRowSelector", css);

				// The next start on Blue shows the grid checked. Each set selected shows its own
				// roles: Harbor none, Meadow its slider alone; unchecked, OK asks and deletes there only.
				string sliderCss = Path.Combine( library, "Meadow", "ig_slider.css");
				Directory.CreateDirectory( Path.Combine( library, "Harbor"));
				Directory.CreateDirectory( Path.Combine( library, "Meadow"));
				// Meadow and Blue get an empty slider file. A dialog opened on a set shows checked
				// exactly the roles whose files exist there.
				File.WriteAllText( sliderCss, "");
				File.Copy( sliderCss, Path.Combine( library, "Blue", "ig_slider.css"));
				dialog = StyleSetManager.CreateDialog( library, "Blue");
				// OK raises a modal confirmation that blocks the work delegate. The timer ticks
				// inside that box's message loop and clicks its button. "&" is removed because it
				// marks the mnemonic in button text.
				Timer confirm = new Timer { Interval = 100 };
				confirm.Tick += delegate
				{
					foreach (Form box in Application.OpenForms.Cast<Form>().Where( f => f != dialog).ToArray())
						foreach (Button yes in box.Controls.OfType<Button>().Where( b => b.Text.Replace( "&", "") == "Yes"))
						{
							// Stopping before the click makes the answer happen once.
							confirm.Stop();
							yes.PerformClick();
						}
				};
				string onBlue = null, onHarbor = null, onMeadow = null;
				Assert.Equal( DialogResult.OK, Show( dialog, () =>
				{
					onBlue = Checked( dialog);
					Select( dialog, "Harbor");
					onHarbor = Checked( dialog);
					Select( dialog, "Meadow");
					onMeadow = Checked( dialog);
					Check( dialog, "WebSlider", false);
					confirm.Start();
					((Button)Find( dialog, "btnOK")).PerformClick();
				}));
				Assert.Equal( "WebDataGrid,WebSlider", onBlue);
				Assert.Equal( "", onHarbor);
				Assert.Equal( "WebSlider", onMeadow);
				// Only the selected set's slider file is deleted; Blue's remains.
				Assert.False( File.Exists( sliderCss));
				Assert.True( File.Exists( gridCss));
				Assert.True( File.Exists( Path.Combine( library, "Blue", "ig_slider.css")));

				// On Blue the grid unchecked and the tree below it checked: answered No, OK keeps
				// the grid's file and still writes the tree's.
				dialog = StyleSetManager.CreateDialog( library, "Blue");
				// Same pattern answering No: the grid file is kept while the newly checked tree
				// still gets its file.
				Timer refuse = new Timer { Interval = 100 };
				refuse.Tick += delegate
				{
					foreach (Form box in Application.OpenForms.Cast<Form>().Where( f => f != dialog).ToArray())
						foreach (Button no in box.Controls.OfType<Button>().Where( b => b.Text.Replace( "&", "") == "No"))
						{
							refuse.Stop();
							no.PerformClick();
						}
				};
				Assert.Equal( DialogResult.OK, Show( dialog, () =>
				{
					Check( dialog, "WebDataGrid", false);
					Check( dialog, "WebDataTree", true);
					refuse.Start();
					((Button)Find( dialog, "btnOK")).PerformClick();
				}));
				Assert.True( File.Exists( gridCss));
				Assert.True( File.Exists( Path.Combine( library, "Blue", "ig_dataTree.css")));
			}
			finally
			{
				if (Directory.Exists( library))
					Directory.Delete( library, true);
			}
		}
	}
}
