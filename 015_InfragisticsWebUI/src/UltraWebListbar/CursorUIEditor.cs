using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Infragistics.WebUI.UltraWebListbar
{
	/// <summary>
	/// A type editor that shows a drop down of all admitted (that exist as intrinsic browser cursors) 
	/// cursor names and allows you to enter custom cursors as well.
	/// </summary>
    public sealed class CursorUIEditor : UITypeEditor 
	{

		#region Private Vars
		/// <summary>
		/// Kept in a field so the list click handler can close the drop-down that EditValue opened.
		/// </summary>
		private IWindowsFormsEditorService edSvc;
		#endregion Private Vars

	
		#region Constructor Destructor
		/// <summary>
		/// Does not add any items as part of constructor. Should call one of the AppendValues methods.
		/// </summary>
		public CursorUIEditor() 
		{
		}

		#endregion Constructor Destructor

		#region Private/Internal Methods
		/// <summary>
		/// A new list is built for each edit, and its click closes the drop-down.
		/// </summary>
		private ListBox CreateListBox( ITypeDescriptorContext context, object value ) 
		{
			CursorEditorListBox listBox = new CursorEditorListBox( this );
			
			listBox.Click += new EventHandler(this.OnListClick);
			FillValues( listBox, context, (string)value );
			return listBox;
		}


		private class CursorEditorListBox : ListBox 
		{
			private CursorUIEditor editor;
			internal CursorEditorListBox (CursorUIEditor editor) : base() 
			{
				this.editor = editor;
				this.Visible = true;
				// IntegralHeight false lets the drop-down host size the list freely instead of
				// snapping to whole rows.
				this.IntegralHeight = false;
				this.BorderStyle = BorderStyle.None;
			}

			/// <summary>
			/// Treating Return as an input key makes it reach OnKeyDown instead of being taken by
			/// the surrounding dialog.
			/// </summary>
			protected override bool IsInputKey(Keys keyData) 
			{
				if( keyData == Keys.Return )
				{
					return true;
				}
				return base.IsInputKey (keyData);
			}

			protected override void OnKeyDown(KeyEventArgs e) 
			{
				if( e.KeyCode == Keys.Return )
				{
					// Return acts as a click, which closes the drop-down and commits the
					// highlighted entry.
					this.OnClick( System.EventArgs.Empty );
				}
				else
				{
					base.OnKeyDown (e);
				}
			}
		}

		#endregion Private/Internal Methods

		#region Overrides
		/// <summary>
		/// Overridden. Indicates that we want to draw the user the drop down for editing.
		/// </summary>
		/// <param name="context"></param>
		/// <returns></returns>
		[ComVisible (false)]
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) 
		{
			// The drop-down is offered only when there is an instance being edited. Otherwise the
			// base style applies.
			if (context != null && context.Instance != null) 
			{
				return UITypeEditorEditStyle.DropDown;
			}
			return base.GetEditStyle (context);
		}

		/// <summary>
		/// Overridden. Shows a list box that allows the user to edit all of the default cursor customizations.
		/// Then allows them to select (highlight in the list box) an existing cursor OR to enter their
		/// own and have that set on the resulting value.
		/// </summary>
		/// <param name="context"></param>
		/// <param name="provider"></param>
		/// <param name="value"></param>
		/// <returns></returns>
		[ComVisible (false)]
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value) 
		{
			// Without a context, instance, provider or editor service the value is returned
			// unchanged.
			if (context != null && context.Instance != null && provider != null) 
			{
				this.edSvc = (IWindowsFormsEditorService) provider.GetService (typeof (IWindowsFormsEditorService));
				
				if (this.edSvc != null) 
				{

					ListBox list =  this.CreateListBox( context, value );

					// Blocks until the drop-down closes, either by a click, by Return or by the
					// host dismissing it.
					this.edSvc.DropDownControl (list);

					
					// The result is whatever entry is highlighted when the drop-down closes; with
					// none highlighted the value stays as it was.
					if (list.SelectedItem != null)
						value = list.SelectedItem;
					list.Dispose();
				}
			}
			return value;
		}

		/// <summary>
		/// Overridden. Returns false.
		/// </summary>
		/// <param name="context"></param>
		/// <returns></returns>
		[ComVisible (false)]
		public override bool GetPaintValueSupported(ITypeDescriptorContext context) 
		{
			return false;
		}

		#endregion Overrides

		#region FillValues
		/// <summary>
		/// Always adds the same fixed cursor names. The context and the current value do not change
		/// the list.
		/// </summary>
		private void FillValues( System.Windows.Forms.ListBox listBox, ITypeDescriptorContext context, string value ) 
		{
			listBox.Items.Add( "auto" );
			listBox.Items.Add( "hand" );
			listBox.Items.Add( "default" );
			listBox.Items.Add( "move" );
			listBox.Items.Add( "crosshair" );
			listBox.Items.Add( "text" );
			listBox.Items.Add( "wait" );
			listBox.Items.Add( "help" );
		}
		#endregion FillValues

		#region Events
		private void OnListClick(object sender, EventArgs e) 
		{
			// The service is null if EditValue has not obtained it, and in that case the click has
			// nothing to close.
			if( this.edSvc != null ) 
			{
				this.edSvc.CloseDropDown();
			}
		}
		#endregion Events
		
	}
}
