using System.Drawing.Design;
using System.ComponentModel;
using System.Web.UI;
using Infragistics.WebUI.Shared;

namespace Infragistics.WebUI.WebDataInput
{
	public class ButtonRoundedCorners
	{
		/// <summary>
		/// Image keys must stay "R" followed by 0 to 9, in this order, because ImageAt and HasData
		/// build keys as "R" + index.
		/// </summary>
		private const string ImageUrlID				= "R0";
		private const string HoverImageUrlID		= "R1";
		private const string FocusImageUrlID		= "R2";
		private const string PressedImageUrlID		= "R3";
		private const string DisabledImageUrlID		= "R4";

		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		protected const string CheckedImageUrlID		= "R5";
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		protected const string CheckedHoverImageUrlID	= "R6";
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		protected const string CheckedFocusImageUrlID	= "R7";
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		protected const string CheckedPressedImageUrlID	= "R8";
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		protected const string CheckedDisabledImageUrlID	= "R9";
	
		/// <summary>
		/// R10 to R14 follow the image keys so Reset, which clears "R0" to "R" + (NumOfProps - 1),
		/// reaches them.
		/// </summary>
		private const string RenderingTypeID = "R10";
		
		private const string MaxWidthID				= "R11";
		private const string MaxHeightID			= "R12";
		private const string WidthOfRightEdgeID		= "R13";
		private const string HeightOfBottomEdgeID	= "R14";

		/// <summary>
		/// Must be one more than the highest "R" index in use; a new key above R14 is not cleared
		/// by Reset unless this grows.
		/// </summary>
		private const int NumOfProps = 15;

		public const int DefMaxWidth = 180;
		public const int DefMaxHeight = 30;
		private const int DefSizeOfEdges = 3;
		
		protected WebImageButton owner;
		/// <summary>
		/// Only the first numberOfImages keys are examined by HasData, so the checked keys R5 to R9
		/// are ignored while this stays 5.
		/// </summary>
		protected int numberOfImages = 5;
		
		internal ButtonRoundedCorners(WebImageButton owner) 
		{
			// Without an owner, ViewState hands out a fresh StateBag on each access, so values set
			// then are not kept.
			this.owner = owner;
			this.numberOfImages = 5;
		}

		// return the control's StateBag
		StateBag ViewState { get 
			{
				// be prepared to return a meaningful StateBag if owner not set
				if ( null != owner )
					return owner.GetBag();
				else
					return new StateBag();
			}
		}

		/// <summary>
		/// Alowes you to specify the rendering type of the button corners.
		/// </summary>
		[
		LocalizedDescription("LD_RoundedCorners_RenderingType"), 
		DefaultValue(ButtonRoundedCornersType.Auto), 
		NotifyParentProperty(true)
		]
		public ButtonRoundedCornersType RenderingType
		{  
			get 
			{ 
				object res = ViewState[RenderingTypeID];
				// A missing or wrongly typed entry reads as Auto, matching the DefaultValue
				// attribute.
				return res is ButtonRoundedCornersType ? (ButtonRoundedCornersType)res : ButtonRoundedCornersType.Auto;
			}
			set 
			{
				ViewState[RenderingTypeID] = value;
			}
		}
		
		/// <summary>
		/// Gets or sets the width of the widest combination of basic image and roundes corners artwork.
		/// </summary>
		[
		LocalizedDescription("LD_RoundedCorners_MaxWidth"), 
		DefaultValue(ButtonRoundedCorners.DefMaxWidth),
		NotifyParentProperty(true)
		]
		public int MaxWidth
		{
			get 
			{ 
				object res = ViewState[MaxWidthID];
				// Anything other than a stored int falls back to the default, so removing the key
				// restores it.
				return res is int ? (int)res : DefMaxWidth;
			}
			set 
			{
				ViewState[MaxWidthID] = value;
			}
		}
		
		/// <summary>
		/// Gets or sets the height of the highest combination of basic image and roundes corners artwork.
		/// </summary>
		[
		LocalizedDescription("LD_RoundedCorners_MaxHeight"),
		DefaultValue(ButtonRoundedCorners.DefMaxHeight),
		NotifyParentProperty(true)
		]
		public int MaxHeight
		{
			get 
			{ 
				object res = ViewState[MaxHeightID];
				return res is int ? (int)res : DefMaxHeight;
			}
			set 
			{
				ViewState[MaxHeightID] = value;
			}
		}

		/// <summary>
		/// Gets or sets the width of the right edge.
		/// </summary>
		[
		LocalizedDescription("LD_RoundedCorners_WidthOfRightEdge"),
		DefaultValue(DefSizeOfEdges),
		NotifyParentProperty(true)
		]
		public int WidthOfRightEdge
		{
			get 
			{ 
				object res = ViewState[WidthOfRightEdgeID];
				return res is int ? (int)res : DefSizeOfEdges;
			}
			set 
			{
				ViewState[WidthOfRightEdgeID] = value;
			}
		}

		/// <summary>
		/// Gets or sets the height of the bottom edge.
		/// </summary>
		[
		LocalizedDescription("LD_RoundedCorners_HeightOfBottomEdge"),
		DefaultValue(DefSizeOfEdges),
		NotifyParentProperty(true)
		]
		public int HeightOfBottomEdge
		{
			get 
			{ 
				object res = ViewState[HeightOfBottomEdgeID];
				return res is int ? (int)res : DefSizeOfEdges;
			}
			set 
			{
				ViewState[HeightOfBottomEdgeID] = value;
			}
		}

		/// <summary>Location of an image file</summary>
		[
		LocalizedDescription("LD_RoundedCorners_ImageUrl"),
		Editor("Infragistics.WebUI.Design.FilePathUIEditor, " + AssemblyRef.Design, typeof(UITypeEditor)),
		DefaultValue(""),
		NotifyParentProperty(true)
		]
		public string ImageUrl
		{ 
			// Reads go through GetProp, so an unset URL is reported as an empty string, never
			// null.
			get { return this.GetProp(ImageUrlID); }
			set { this.SetProp(ImageUrlID, value); }
		}

		/// <summary>Application-relative virtual path of an image to display 
		/// when the cursor hovers over the control</summary>
		[
		LocalizedDescription("LD_RoundedCorners_HoverImageUrl"),
		Editor("Infragistics.WebUI.Design.FilePathUIEditor, " + AssemblyRef.Design, typeof(UITypeEditor)),
		DefaultValue(""),
		NotifyParentProperty(true)
		]
		public string HoverImageUrl
		{ 
			get { return this.GetProp(HoverImageUrlID); }
			set { this.SetProp(HoverImageUrlID, value); }
		}

		/// <summary>Application-relative virtual path of an image to display 
		/// when the control has input focus</summary>
		[
		LocalizedDescription("LD_RoundedCorners_FocusImageUrl"),
		Editor("Infragistics.WebUI.Design.FilePathUIEditor, " + AssemblyRef.Design, typeof(UITypeEditor)),
		DefaultValue(""),
		NotifyParentProperty(true)
		]
		public string FocusImageUrl
		{ 
			get { return this.GetProp(FocusImageUrlID); }
			set { this.SetProp(FocusImageUrlID, value); }
		}

		/// <summary>Application-relative virtual path of an image to display 
		/// when the button is being actively pressed</summary>
		[
		LocalizedDescription("LD_RoundedCorners_PressedImageUrl"),
		Editor("Infragistics.WebUI.Design.FilePathUIEditor, " + AssemblyRef.Design, typeof(UITypeEditor)),
		DefaultValue(""),
		NotifyParentProperty(true)
		]
		public string PressedImageUrl
		{ 
			get { return this.GetProp(PressedImageUrlID); }
			set { this.SetProp(PressedImageUrlID, value); }
		}

		/// <summary>Application-relative virtual path of an image to display 
		/// when the control is disabled</summary>
		[
		LocalizedDescription("LD_RoundedCorners_DisabledImageUrl"),
		Editor("Infragistics.WebUI.Design.FilePathUIEditor, " + AssemblyRef.Design, typeof(UITypeEditor)),
		DefaultValue(""),
		NotifyParentProperty(true)
		]
		public string DisabledImageUrl
		{ 
			get { return this.GetProp(DisabledImageUrlID); }
			set { this.SetProp(DisabledImageUrlID, value); }
		}

		/// <summary>
		/// Returns null when the key is missing or holds a non-string; callers must handle null.
		/// </summary>
		internal string ImageAt(int i)
		{
			return ViewState["R" + i] as string;
		}

		#region private

		protected string GetProp(string id) 
		{
			object imgUrl = ViewState[id];
			// Empty string keeps the getters consistent with DefaultValue("").
			return imgUrl is string ? (string)imgUrl : string.Empty;
		}
		
		protected void SetProp(string id, string val) 
		{
			ViewState[id] = val;
			// Only image URL setters notify the designer; the size and rendering setters write
			// ViewState directly.
			if (null != owner)
				owner.UpdateDesigner("RoundedCorners");
		}

		#endregion

		/// <summary>
		/// Returns the string representation of the rounded corners in the following format:
		/// "RenderingType".
		/// </summary>
		/// <returns>string representation</returns>
		public override string ToString()
		{
			return RenderingType.ToString();
		}

		internal bool HasData()
		{
			// Any size or rendering type different from its default counts as data, even if no
			// image is set.
			if (MaxHeight != DefMaxHeight  || 
				MaxWidth != DefMaxWidth ||
				HeightOfBottomEdge != DefSizeOfEdges ||
				WidthOfRightEdge != DefSizeOfEdges ||
				RenderingType != ButtonRoundedCornersType.Auto)
				return true;

			for (int i = 0; i < numberOfImages; i++)
			{
				string img = this.ImageAt(i);
				// An empty URL counts the same as an unset one.
				if (null != img && img.Length > 0)
					return true;
			}

			return false;
		}

		/// <summary>
		/// Resets all properties to thieir default values.
		/// </summary>
		public void Reset()
		{			
			// Removing keys rather than writing defaults makes every getter return its fallback
			// value and drops them from page state.
			for (int i = 0; i < NumOfProps; i++)
				ViewState.Remove("R" + i);
		}
	}
}
