// Stand-in for the maker's Windows Forms misc controls (Win.Misc: button, label, group box), built
// on the System.Windows.Forms controls of the same kind.
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
	public enum GroupBoxBorderStyle
	{
		Default,
		None,
		Rectangular
	}

	public class UltraButton : Button
	{
		private Appearance appearance;

		public Appearance Appearance
		{
			get { return appearance; }
			set
			{
				appearance = value;
				if (value != null)
				{
					value.ApplyTo(this);
					// A flat button's border takes no transparent colour: a transparent border is none.
					if (!value.BorderColor.IsEmpty && value.BorderColor.A == 0)
						FlatAppearance.BorderSize = 0;
					else if (!value.BorderColor.IsEmpty)
						FlatAppearance.BorderColor = value.BorderColor;
				}
			}
		}

		public Appearance HotTrackAppearance { get; set; }
		/// <summary>
		/// PressedAppearance and ShowFocusRect are stored and never read in this stub, so a press
		/// shows the plain Button look and the focus rectangle follows Button. In Infragistics
		/// UltraButton they set the pressed look and whether a focus rectangle is drawn.
		/// </summary>
		public Appearance PressedAppearance { get; set; }
		public bool ShowFocusRect { get; set; }
		public bool ShowOutline { get; set; }
		public DefaultableBoolean UseHotTracking { get; set; }
		public DefaultableBoolean UseOsThemes { get; set; }

		public UIElementButtonStyle ButtonStyle
		{
			get { return FlatStyle == FlatStyle.Flat ? UIElementButtonStyle.Flat : UIElementButtonStyle.Default; }
			set { FlatStyle = value == UIElementButtonStyle.Flat ? FlatStyle.Flat : FlatStyle.Standard; }
		}

		public DefaultableBoolean UseFlatMode
		{
			get { return FlatStyle == FlatStyle.Flat ? DefaultableBoolean.True : DefaultableBoolean.Default; }
			set
			{
				if (value == DefaultableBoolean.True)
					FlatStyle = FlatStyle.Flat;
			}
		}

		protected override void OnMouseEnter(System.EventArgs e)
		{
			base.OnMouseEnter(e);
			if (HotTrackAppearance != null && UseHotTracking != DefaultableBoolean.False)
				HotTrackAppearance.ApplyTo(this);
		}

		protected override void OnMouseLeave(System.EventArgs e)
		{
			base.OnMouseLeave(e);
			if (HotTrackAppearance != null && appearance != null)
				appearance.ApplyTo(this);
		}
	}

	public class UltraLabel : Label
	{
		private Appearance appearance;

		public Appearance Appearance
		{
			get { return appearance; }
			set
			{
				appearance = value;
				if (value != null)
				{
					value.ApplyTo(this);
					TextAlign = value.TextAlign(TextAlign);
				}
			}
		}
	}

	public class UltraGroupBox : GroupBox, ISupportInitialize
	{
		private Appearance appearance;
		private GroupBoxBorderStyle borderStyle;

		public Appearance Appearance
		{
			get { return appearance; }
			set
			{
				appearance = value;
				if (value != null)
					value.ApplyTo(this);
			}
		}

		public GroupBoxBorderStyle BorderStyle
		{
			get { return borderStyle; }
			set
			{
				borderStyle = value;
				Invalidate();
			}
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			// Without a border only the background and the children are drawn.
			if (borderStyle != GroupBoxBorderStyle.None)
				base.OnPaint(e);
		}

		public void BeginInit()
		{
		}

		public void EndInit()
		{
		}
	}
}
