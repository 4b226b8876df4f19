// Stand-in for the maker's Windows Forms toolbars manager (Win.UltraWinToolbars): toolbars of
// button tools shown in dock areas as System.Windows.Forms.ToolStrip buttons; a click raises the
// manager's ToolClick with the manager's own tool of that key.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolbars
{
	public enum DockedPosition
	{
		Top,
		Bottom,
		Left,
		Right,
		Floating
	}

	public enum ToolDisplayStyle
	{
		Default,
		ImageOnlyOnToolbars,
		TextOnlyAlways,
		ImageAndText
	}

	public enum RuntimeCustomizationOptions
	{
		None,
		All
	}

	public delegate void ToolClickEventHandler(object sender, ToolClickEventArgs e);

	public class ToolClickEventArgs : EventArgs
	{
		public ToolClickEventArgs(ToolBase tool)
		{
			Tool = tool;
		}

		public ToolBase Tool { get; }
	}

	public class BeforeToolbarListDropdownEventArgs : CancelEventArgs
	{
	}

	public class AppearancesSmall
	{
		public Appearance Appearance { get; set; }
	}

	/// <summary>
	/// Settings shared by every instance of a tool with the same key.
	/// </summary>
	public class SharedProps
	{
		private string caption;

		public event EventHandler Changed;

		public AppearancesSmall AppearancesSmall { get; } = new AppearancesSmall();
		public string Category { get; set; }
		public string CustomizerCaption { get; set; }
		public string CustomizerDescription { get; set; }
		public string ToolTipText { get; set; }
		public string ToolTipTextFormatted { get; set; }
		public string ToolTipTitle { get; set; }

		public string Caption
		{
			get { return caption; }
			set
			{
				caption = value;
				Changed?.Invoke(this, EventArgs.Empty);
			}
		}
	}

	public abstract class ToolBase
	{
		private SharedProps sharedProps = new SharedProps();

		protected ToolBase(string key)
		{
			Key = key;
		}

		public string Key { get; }

		public SharedProps SharedProps
		{
			get { return sharedProps; }
		}

		/// <summary>
		/// A toolbar's instance of a tool shares the settings of the manager's tool of its key.
		/// </summary>
		internal void ShareWith(ToolBase root)
		{
			sharedProps = root.sharedProps;
		}
	}

	public class ButtonTool : ToolBase
	{
		public ButtonTool(string key) : base(key)
		{
		}
	}

	public class ToolsCollection : IEnumerable
	{
		private readonly ArrayList tools = new ArrayList();

		public int Count
		{
			get { return tools.Count; }
		}

		public ToolBase this[string key]
		{
			get
			{
				foreach (ToolBase tool in tools)
					if (tool.Key == key)
						return tool;
				return null;
			}
		}

		public void AddRange(ToolBase[] range)
		{
			tools.AddRange(range);
		}

		public IEnumerator GetEnumerator()
		{
			return tools.GetEnumerator();
		}
	}

	public class ToolbarSettings
	{
		public ToolDisplayStyle ToolDisplayStyle { get; set; }
		/// <summary>
		/// These hot-track and pressed appearances are never applied to the ToolStrip buttons in
		/// this stub, unlike Infragistics toolbars, which show them on hover and press.
		/// </summary>
		public Appearance HotTrackAppearance { get; set; }
		public Appearance PressedAppearance { get; set; }
	}

	public class UltraToolbar
	{
		public UltraToolbar(string key)
		{
			Key = key;
		}

		public string Key { get; }
		public string Text { get; set; }
		/// <summary>
		/// DockedColumn and DockedRow are never read in this stub. Fill places toolbars in
		/// collection order, whereas Infragistics positions docked toolbars by these values.
		/// </summary>
		public int DockedColumn { get; set; }
		public int DockedRow { get; set; }
		public DockedPosition DockedPosition { get; set; }
		public ToolsCollection NonInheritedTools { get; } = new ToolsCollection();
		public ToolbarSettings Settings { get; } = new ToolbarSettings();
	}

	public class ToolbarsCollection : IEnumerable
	{
		private readonly ArrayList toolbars = new ArrayList();

		public void AddRange(UltraToolbar[] range)
		{
			toolbars.AddRange(range);
		}

		public IEnumerator GetEnumerator()
		{
			return toolbars.GetEnumerator();
		}
	}

	public class UltraToolbarsManager : Component, ISupportInitialize
	{
		private readonly ArrayList dockAreas = new ArrayList();

		public UltraToolbarsManager()
		{
		}

		public UltraToolbarsManager(IContainer container) : this()
		{
			container?.Add(this);
		}

		public event ToolClickEventHandler ToolClick;

		public ToolsCollection Tools { get; } = new ToolsCollection();
		public ToolbarsCollection Toolbars { get; } = new ToolbarsCollection();
		public ToolbarSettings ToolbarSettings { get; } = new ToolbarSettings();
		public Appearance Appearance { get; set; }
		public Appearance DockAreaAppearance { get; set; }
		public int DesignerFlags { get; set; }
		public ContainerControl DockWithinContainer { get; set; }
		public Type DockWithinContainerBaseType { get; set; }
		public Size ImageSizeSmall { get; set; }
		public Color ImageTransparentColor { get; set; }
		/// <summary>
		/// LockToolbars is stored and never read in this stub. In Infragistics it stops the user
		/// from moving toolbars.
		/// </summary>
		public bool LockToolbars { get; set; }
		public RuntimeCustomizationOptions RuntimeCustomizationOptions { get; set; }
		public int ShowFullMenusDelay { get; set; }
		public DefaultableBoolean ShowMenuShadows { get; set; }
		public bool ShowQuickCustomizeButton { get; set; }
		public DefaultableBoolean UseOsThemes { get; set; }

		internal void AddDockArea(UltraToolbarsDockArea area)
		{
			if (!dockAreas.Contains(area))
				dockAreas.Add(area);
			area.Fill(this);
		}

		internal void OnToolClick(ToolBase tool)
		{
			ToolClick?.Invoke(this, new ToolClickEventArgs(Tools[tool.Key] ?? tool));
		}

		public void BeginInit()
		{
		}

		/// <summary>
		/// Joins the toolbars' tools to the manager's tools and shows them in the dock areas.
		/// </summary>
		public void EndInit()
		{
			foreach (UltraToolbar toolbar in Toolbars)
				foreach (ToolBase tool in toolbar.NonInheritedTools)
				{
					ToolBase root = Tools[tool.Key];
					if (root != null)
						tool.ShareWith(root);
				}
			foreach (UltraToolbarsDockArea area in dockAreas)
				area.Fill(this);
		}
	}

	/// <summary>
	/// The strip along one side of the form that shows the toolbars docked there.
	/// </summary>
	public class UltraToolbarsDockArea : ToolStrip
	{
		private DockedPosition dockedPosition;
		private UltraToolbarsManager toolbarsManager;

		public UltraToolbarsDockArea()
		{
			GripStyle = ToolStripGripStyle.Hidden;
			Visible = false;
		}

		public DockedPosition DockedPosition
		{
			get { return dockedPosition; }
			set
			{
				dockedPosition = value;
				Dock = value == DockedPosition.Bottom ? DockStyle.Bottom : value == DockedPosition.Left ? DockStyle.Left
					: value == DockedPosition.Right ? DockStyle.Right : DockStyle.Top;
				LayoutStyle = value == DockedPosition.Left || value == DockedPosition.Right ? ToolStripLayoutStyle.VerticalStackWithOverflow
					: ToolStripLayoutStyle.HorizontalStackWithOverflow;
			}
		}

		public UltraToolbarsManager ToolbarsManager
		{
			get { return toolbarsManager; }
			set
			{
				toolbarsManager = value;
				value?.AddDockArea(this);
			}
		}

		internal void Fill(UltraToolbarsManager manager)
		{
			Items.Clear();
			foreach (UltraToolbar toolbar in manager.Toolbars)
			{
				if (toolbar.DockedPosition != dockedPosition)
					continue;
				foreach (ToolBase tool in toolbar.NonInheritedTools)
				{
					ToolBase shown = tool;
					ToolStripButton button = new ToolStripButton(tool.SharedProps.Caption) { Name = tool.Key, ToolTipText = tool.SharedProps.ToolTipText };
					Image image = tool.SharedProps.AppearancesSmall.Appearance?.Image as Image;
					if (image != null)
						button.Image = image;
					button.DisplayStyle = toolbar.Settings.ToolDisplayStyle == ToolDisplayStyle.TextOnlyAlways || image == null
						? ToolStripItemDisplayStyle.Text : ToolStripItemDisplayStyle.ImageAndText;
					tool.SharedProps.Changed += delegate { button.Text = shown.SharedProps.Caption; };
					button.Click += delegate { manager.OnToolClick(shown); };
					Items.Add(button);
				}
			}
			Visible = Items.Count > 0;
		}
	}
}
