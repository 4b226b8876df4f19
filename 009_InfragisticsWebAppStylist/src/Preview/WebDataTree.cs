/*
 * Wraps a tree control for styling previews, passing the base members through explicit interface
 * implementations and adding tree-specific image data. The constructor builds one tree and
 * registers it with the base class; that tree supplies the category name, style info and type
 * list. AddControlsToFormForRender builds a separate, sized tree, fills it through PopulateNodes
 * and adds it to the caller's form after a script manager. The image table is rebuilt each time
 * the property is read.
 */
using System;
using System.Web.UI;
using System.Windows.Forms;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

using Infragistics.Web.UI.Framework.AppStyling;
using Infragistics.Web.UI.NavigationControls;

namespace Infragistics.Web.AppStylist.Preview
{
	/// <summary>
	/// Description of AppStylable_WebDataTree.
	/// </summary>
	public class WebDataTree : BaseControl, Infragistics.Web.UI.ISupportAppStylist
	{
		/// <summary>
		/// This tree supplies the type and the base lookups; a different instance is the one that
		/// gets rendered.
		/// </summary>
		private Infragistics.Web.UI.NavigationControls.WebDataTree tree;

		public WebDataTree() : base()
		{
			// SetupControl runs in the constructor so that the base-derived members work as soon
			// as the object exists.
			tree = new Infragistics.Web.UI.NavigationControls.WebDataTree();

			// NOTE: I expect this would be called by the client of the class
			SetupControl(tree);
		}
	
		#region ISupportAppStylist Members
		AppStyleInfo Infragistics.Web.UI.ISupportAppStylist.StyleInfo
		{
			get { return StyleInfo; }
		}
	
		void Infragistics.Web.UI.ISupportAppStylist.AddControlsToFormForRender(HtmlForm form)
		{
			// setup scriptmanager and add to form
			ScriptManager scriptManager = new ScriptManager();
			// A ScriptManager has to be on the page for controls that register client script, so
			// it goes into the form ahead of the tree.
			form.Controls.Add(scriptManager);
			
			Infragistics.Web.UI.NavigationControls.WebDataTree tree = new Infragistics.Web.UI.NavigationControls.WebDataTree();
			// This names a client function to run when the tree initializes; script loaded on the
			// page has to define it.
			tree.ClientEvents.Initialize = "WebDataTree1_Init";
			tree.ID = "WebDataTree1";
			tree.Width = Unit.Pixel(300);
			tree.Height = Unit.Pixel(400);
			
			PopulateNodes(tree.Nodes);
			
			form.Controls.Add(tree);
		}

		string Infragistics.Web.UI.ISupportAppStylist.CategoryName
		{
			get { return CategoryName; }
		}
	
		string Infragistics.Web.UI.ISupportAppStylist.EmbeddedCssFileDir
		{
			get { return EmbeddedCssFileDir; }
		}
	
		/// <summary>
		/// Returns an empty array rather than null.
		/// </summary>
		string[] Infragistics.Web.UI.ISupportAppStylist.EmbeddedBGImageNames
		{
			get 
			{ 
				// NOTE: not all controls use these images
				return new string[0];
			}
		}
	
		string Infragistics.Web.UI.ISupportAppStylist.EmbeddedBGImagesDir
		{
			get { return EmbeddedBGImagesDir; }
		}

		/// <summary>
		/// Each entry holds a key, a file name and a group label. Keys repeat across groups: "Plus"
		/// appears in five of them. A key alone therefore does not identify an image; the group
		/// label is needed as well.
		/// </summary>
		Triplet[] Infragistics.Web.UI.ISupportAppStylist.DefaultImageInfo
		{
			get 
			{ 
				// NOTE: ideally populated from file?
				return new Triplet[]
				{
					new Triplet("Plus", "igdt_Plus.gif", "Expansion Indicator"),
					new Triplet("Minus", "igdt_Minus.gif", "Expansion Indicator"),
					new Triplet("Blank", "igdt_Blank.gif", "Expansion Indicator"),
					new Triplet("Closed", "igdt_folder.gif", "Folder"),
					new Triplet("Open", "igdt_folder_open.gif", "Folder"),
					new Triplet("Leaf", "igdt_Leaf.gif", "Node Connectors"),
					new Triplet("Line", "igdt_Line.gif", "Node Connectors"),
					new Triplet("Empty", "igdt_Single.gif", "Single Connector"),
					new Triplet("Minus", "igdt_SingleMinus.gif", "Single Connector"),
					new Triplet("Plus", "igdt_SinglePlus.gif", "Single Connector"),
					new Triplet("Empty", "igdt_First.gif", "First Connector"),
					new Triplet("Minus", "igdt_FirstMinus.gif", "First Connector"),
					new Triplet("Plus", "igdt_FirstPlus.gif", "First Connector"),
					new Triplet("Minus", "igdt_MiddleMinus.gif", "Middle Connectors"),
					new Triplet("Plus", "igdt_MiddlePlus.gif", "Middle Connectors"),
					new Triplet("Minus", "igdt_LastMinus.gif", "Last Connectors"),
					new Triplet("Plus", "igdt_LastPlus.gif", "Last Connectors")
     			};
     		}
     	}
	
		string Infragistics.Web.UI.ISupportAppStylist.DefaultImageEmbeddedDir
		{
			get { return DefaultImageEmbeddedDir; }
		}

		string Infragistics.Web.UI.ISupportAppStylist.ShortcutScriptFilePath
		{
			get { return ShortcutScriptFilePath; }
		}

		System.Collections.Generic.List<Type> Infragistics.Web.UI.ISupportAppStylist.ControlTypes
		{
			get 
			{ 
				System.Collections.Generic.List<Type> list = new System.Collections.Generic.List<Type>();
				// Holds only the type of the constructor's tree, so the list has exactly one
				// entry.
				list.Add(tree.GetType());
				return list;
			}
		}
		
		/// <summary>
		/// Null means this control offers no options panel.
		/// </summary>
		System.Windows.Forms.UserControl Infragistics.Web.UI.ISupportAppStylist.CanvasOptions
		{
			get { return null; }
		}
		#endregion

		/// <summary>
		/// Builds two roots, each with three children, and gives each child one leaf: 2 + 6 + 6 =
		/// 14 nodes. Every root and child is expanded, so the whole hierarchy is visible.
		/// </summary>
		private void PopulateNodes(DataTreeNodeCollection nodes)
		{
			for (int i = 0; i < 2; i++)
			{
				// Add returns the new node, which is used to attach children. Names count from 0,
				// giving "Root Node 0" and "Root Node 1".
				DataTreeNode root = nodes.Add("Root Node " + i.ToString());
	
				for (int j = 0; j < 3; j++)
				{
					DataTreeNode child = root.Nodes.Add("Child Node " + j.ToString());
	
					child.Nodes.Add("Leaf Node");
	
					child.Expanded = true;
				}
				
				root.Expanded = true;
			}
		}
	
	}
}
