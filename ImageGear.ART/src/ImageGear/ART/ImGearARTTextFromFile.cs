using System;

namespace ImageGear.ART
{
	// ImGearARTTextFromFile class 
    /// <summary>
    /// Class describes a caption that is uneditable in the UI and reads its text from a text file.
    ///     Intended for use with e.g. e-discovery where the text can only be changed programatically.
    /// </summary>
	public class ImGearARTTextFromFile: ImGearARTMark
	{

	// reuse text object code
	internal ImGearARTText	textMark;

    /// <summary>
	/// helper property for selection
	/// </summary>
	internal override ImGearARTSelectionType SelectionType
	{
		get
		{
			// The cast reads the selection type through the ImGearARTSelection view of the text
			// mark, so this mark is selected exactly like a text caption.
			return ((ImGearARTSelection)textMark).SelectionType;
		}
	}
	
	/// <summary>
	/// helper property for selection
	/// </summary>
	internal override object SelectionData
	{
		get
		{
			return textMark.SelectionData;
		}
	}
	
/// <summary>
/// Gets or sets the visibility of the mark
/// </summary>
	public override bool Visible
	{
		get {return textMark.Visible; }
		set { textMark.Visible = value; }
	}

	/// <summary>
	/// Only the reported type differs from the wrapped text mark, and it is what lets callers tell
	/// the two apart.
	/// </summary>
	public override ImGearARTMarkType Type
	{
		get 
		{
			return ImGearARTMarkType.TEXT_FROM_FILE;
		}
	}

	public string Text
	{
		get { return textMark.Text; }
		set { textMark.Text = value; }
	}

	public ImageGear.Core.IImGearRGBQuad TextColor
	{
		get { return textMark.TextColor; }
		set { textMark.TextColor = value; }
	}

	public int X
	{
		get { return textMark.X; }
		set { textMark.X = value; }
	}

	public int Y
	{
		get { return textMark.Y; }
		set { textMark.Y = value; }
	}

	public int Width
	{
		get { return textMark.Width; }
		set { textMark.Width = value; }
	}

	public int Height
	{
		get { return textMark.Height; }
		set { textMark.Height = value; }
	}

	public override ImageGear.Core.ImGearRectangle Bounds
	{
		get {return textMark.Bounds;}
	}

	public string FontName
	{
		get { return textMark.FontName; }
		set { textMark.FontName = value; }
	}

	public float FontSize
	{
		get { return textMark.FontSize; }
		set { textMark.FontSize = value; }
	}

#pragma warning disable 1591
[Obsolete("Use FontStyleART property instead.")]
#pragma warning restore 1591
		public System.Drawing.FontStyle FontStyle
	{
		get { return textMark.FontStyle; }
		set { textMark.FontStyle = value; }
	}

	public ImGearARTFontStyles FontStyleART
	{
		get { return textMark.FontStyleART; }
		set { textMark.FontStyleART = value; }
	}
	
	public bool FontDisablePPM
	{
		get { return textMark.FontDisablePPM; }
		set { textMark.FontDisablePPM = value; }
	}

	/// <summary>
	/// Rebuilding from a record still forces FILE_NAME, whatever text type the record held.
	/// </summary>
	internal ImGearARTTextFromFile(ArtRendering.MarkRecord handle)
	{
		textMark = new ImGearARTText(handle);
		textMark.TextType = ImGearARTTextType.FILE_NAME;
	}

	/// <summary>
	/// The wrapped text mark writes the whole record, so the stored data is the same as a text
	/// mark's with FILE_NAME as its text type.
	/// </summary>
	internal override void WriteRecord(ArtRendering.MarkRecord handle)
	{
		textMark.WriteRecord(handle);
	}

	public ImGearARTTextFromFile(ImageGear.Core.IImGearRectangle rect, String text, ImageGear.Core.IImGearRGBQuad textColor)
	{
		textMark = new ImGearARTText(rect, text, textColor);
		textMark.TextType = ImGearARTTextType.FILE_NAME;
	}

#pragma warning disable 1591
[Obsolete("Use ImGearARTTextFromFile(IImGearRectangle, String, IImGearRGBQuad, String, float, ImGearARTFontStyles) overload instead.")]
#pragma warning restore 1591
		public ImGearARTTextFromFile(ImageGear.Core.IImGearRectangle rect, String text, ImageGear.Core.IImGearRGBQuad textColor, 
							 String fontName, float fontSize, System.Drawing.FontStyle fontStyle)
	{
		// FILE_NAME is already passed in, and the assignment after it repeats that setting so all
		// constructors end in the same state.
		textMark = new ImGearARTText(rect, text, textColor, ImGearARTTextType.FILE_NAME, null, null, false, 255, 
					  fontName, fontSize, fontStyle, null);
		textMark.TextType = ImGearARTTextType.FILE_NAME;
	}

	public ImGearARTTextFromFile(ImageGear.Core.IImGearRectangle rect, string text, ImageGear.Core.IImGearRGBQuad textColor, 
							 String fontName, float fontSize, ImGearARTFontStyles fontStyle)
	{
		// This overload adds a -1 and a second null after FILE_NAME compared with the obsolete
		// one; keep those argument positions matched to the ImGearARTText constructor.
		textMark = new ImGearARTText(rect, text, textColor, ImGearARTTextType.FILE_NAME, -1, null, null, false, 255, 
					  fontName, fontSize, fontStyle, null, null);
		textMark.TextType = ImGearARTTextType.FILE_NAME;
	}
	#region Protected methods

	#region ImGearARTMark overrides
	internal override System.Object GetState()
	{
		return textMark.GetState();
	}
	// ==================================================================
	//	Function:	DrawMark
	//
	//	Parameters:	Device Context handle
	//
	//	Output:		NONE
	//
	//	Returns:	NONE
	//
	//	Description:Renders the file selected caption text using device context.	
	// ==================================================================
	internal override void DrawMark(ArtRendering.DrawContext osPage, System.Drawing.Graphics oGraphics)
	{
		// we use the caption rendering routines
		textMark.DrawMark(osPage,oGraphics);
	}
	/// <summary>
	/// Left empty, so a type change applied to the base mark has no effect here, and the wrapped
	/// mark always keeps FILE_NAME.
	/// </summary>
	internal override void ApplyMarkType(ImGearARTMarkType type)
	{
	}
	public override void Move(int offsetX, int offsetY)
	{
		textMark.Move(offsetX, offsetY);
	}

	/// <summary>
	/// Update brackets are passed straight to the wrapped mark, so every BeginUpdate must be paired
	/// with an EndUpdate on this object.
	/// </summary>
	internal override void BeginUpdate()
	{
		textMark.BeginUpdate();
	}
	internal override void EndUpdate()
	{
		    textMark.EndUpdate();
	}
	#endregion // ImGearARTMark overrides
	#endregion // Protected methods

	#region Public methods
	/// <summary>
	/// Begins an editing session for existing text
	/// </summary>
	/// <param name="pageView">The page view.  Specify <b>null</b> when editing <see cref="ImageGear.Display.ImGearPageThumbView">ImGearPageThumbView</see> annotations.</param>
	/// <param name="pageDisplay">The page display.</param>
	/// <returns>True if editing session successfully began, false if editing session couldn't be started.</returns>
	public bool BeginEdit(ImageGear.Display.IImGearScrollableView pageView, ImageGear.Display.ImGearPageDisplay pageDisplay)
	{
		// Editing is handed to the text mark; the result tells whether a session actually started.
		return textMark.BeginEdit(pageView, pageDisplay);
	}

	/// <summary>
	///		Ends an editing session for a color or text caption.
	/// </summary>
	/// <param name="pageView">The page view.  Specify <b>null</b> if editing <see cref="ImageGear.Display.ImGearPageThumbView">ImGearPageThumbView</see> annotations.</param>
	public void EndEdit(ImageGear.Display.IImGearScrollableView pageView)
	{
		textMark.EndEdit(pageView);
	}
	#endregion // Public Methods
}

}
