/*
 * Exposes a filled rectangle annotation by wrapping an ImGearARTRectangle in Shape and forwarding
 * geometry, color, visibility and persistence to it. Property readers call MC with View. Writers
 * call MC with Move, Resize or Edit, depending on the change, and raise OnPropertyChanged only
 * when the stored value actually differs. Highlighting is kept in one of two forms, depending on
 * IsLegacyAppearanceModeEnabled: an opacity below 255 in the default mode, or an IsHighlighter
 * flag with full opacity in legacy mode.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using App.Annotations;
using ImageGear.Core;
using ImageGear.Display;

namespace ImageGear.ART
{
    /// <exclude />
	[ClassInterface(ClassInterfaceType.None)]
    [Guid("7C2C0F0C-524C-471d-81AF-C8B6DF8B4A85")]
    [ComVisible(true)]
    [Obsolete("Unmanaged ART interop has been deprecated and will be removed in a later version of SDK.", false)]
    public class ImGearARTFilledRectangle : ImGearARTMark
    {
    /// <summary>
    /// Holds all of the mark's state; every member below reads or writes through it.
    /// </summary>
    internal ImGearARTRectangle Shape;

    /// <exclude />
	public ImGearARTFilledRectangle(
		IImGearRectangle    rect,
		IImGearRGBQuad      fillColor)
	{
		// Opacity and highlighting are left at whatever the new Shape starts with.
		this.Shape	= new ImGearARTRectangle(rect, fillColor);
	}

    /// <exclude />
	public ImGearARTFilledRectangle(
	  IImGearRectangle    rect,
	  IImGearRGBQuad      fillColor,
		bool                isHighlighted)
    {
        this.Shape = new ImGearARTRectangle(rect, fillColor);
        // In the default mode, a highlighted mark gets MarkRecord.HighlightOpacity and any other
        // mark gets 255.
        this.Shape.Opacity = isHighlighted && !IsLegacyAppearanceModeEnabled ? MarkRecord.HighlightOpacity : 255;

        // Legacy mode records highlighting as a flag instead and forces opacity back to 255,
        // overriding the line above.
        if (IsLegacyAppearanceModeEnabled)
        {
            this.Shape.IsHighlighter = isHighlighted;
            this.Shape.Opacity = 255;
        }
    }

    /// <exclude />
	internal ImGearARTFilledRectangle(MarkRecord	page)
	{
		this.Shape = new ImGearARTRectangle(page);
	}

    /// <exclude />
	public override ImGearARTSelectionType SelectionType
	{
		get { MC(ImGearARTAccessRights.View); return this.Shape.SelectionType; }
	}

    /// <exclude />
	public override object UserData
	{
		get { MC(ImGearARTAccessRights.View); return this.Shape.UserData; }
		set { MC(ImGearARTAccessRights.Edit); if (this.Shape.UserData != value) { this.Shape.UserData = value; OnPropertyChanged("UserData"); } }
    }

    /// <exclude />
	public int X
	{
		get { MC(ImGearARTAccessRights.View); return this.Shape.X; }
		// Position changes need the Move right, size changes need Resize, and other edits need
		// Edit.
		set { MC(ImGearARTAccessRights.Move); if (this.Shape.X != value) { this.Shape.X = value; OnPropertyChanged("X"); } }
    }

    /// <exclude />
	public int Y
	{
		get { MC(ImGearARTAccessRights.View); return this.Shape.Y; }
		set { MC(ImGearARTAccessRights.Move); if (this.Shape.Y != value) { this.Shape.Y = value; OnPropertyChanged("Y"); } }
    }

    /// <exclude />
	public int Width
	{
		get { MC(ImGearARTAccessRights.View); return this.Shape.Width; }
		set { MC(ImGearARTAccessRights.Resize); if (this.Shape.Width != value) { this.Shape.Width = value; OnPropertyChanged("Width"); } }
    }

    /// <exclude />
	public int Height
	{
		get { MC(ImGearARTAccessRights.View); return this.Shape.Height; }
		set { MC(ImGearARTAccessRights.Resize); if (this.Shape.Height != value) { this.Shape.Height = value; OnPropertyChanged("Height"); } }
	}

    /// <exclude />
	public override bool Visible
	{
		get { MC(ImGearARTAccessRights.View); return this.Shape.Visible; }
		set { MC(ImGearARTAccessRights.Edit); if (this.Shape.Visible != value) { this.Shape.Visible = value; OnPropertyChanged("Visible"); } }
    }

    /// <exclude />
	public override ImGearARTMarkType Type
	{
		// The type is fixed for this class, which is why SetMarkType ignores its argument.
		get { MC(ImGearARTAccessRights.View); return ImGearARTMarkType.FILLED_RECTANGLE; }
    }

    /// <exclude />
	public override ImGearRectangle Bounds
	{
		get { MC(ImGearARTAccessRights.View); return this.Shape.Bounds; }
	}

    /// <exclude />
	public IImGearRGBQuad FillColor
	{
		get { MC(ImGearARTAccessRights.View); return this.Shape.FillColor; }
		set { MC(ImGearARTAccessRights.Edit); if (this.Shape.FillColor != value) { this.Shape.FillColor = value; OnPropertyChanged("FillColor"); } }
    }

    /// <exclude />
	public bool Highlight
	{
		get
		{
            MC(ImGearARTAccessRights.View);
            // Reading follows the same split: in the default mode, any opacity under 255 counts as
            // highlighted, so a mark made semi-transparent by other means also reads as
            // highlighted.
            return !IsLegacyAppearanceModeEnabled ? this.Shape.Opacity < 255 : this.Shape.IsHighlighter;
		}
        set
        {
            MC(ImGearARTAccessRights.Edit);

            // The default mode never touches IsHighlighter and legacy mode never touches Opacity.
            // The event is named IsHighlighter in both modes.
            if (!IsLegacyAppearanceModeEnabled)
            {
                var opacity = value ? MarkRecord.HighlightOpacity : 255;

                if (this.Shape.Opacity != opacity)
                {
                    this.Shape.Opacity = opacity;
                    OnPropertyChanged("IsHighlighter");
                }

                return;
            }

            if (this.Shape.IsHighlighter != value)
            {
                this.Shape.IsHighlighter = value;
                OnPropertyChanged("IsHighlighter");
            }
        }
	}

    /// <exclude />
	internal override void ApplyContext(MarkRecord page)
	{
		this.Shape.CopyToState(page);
	}

    /// <exclude />
	internal override object GetInternalState()
	{
		return this.Shape.GetXmlObject();
	}

    /// <exclude />
	internal override void Draw(RenderContext dest, Graphics graphics)
	{
		this.Shape.Draw(dest, graphics);
	}

    /// <exclude />
	internal override void SetMarkType(ImGearARTMarkType value)
	{
		//do nothing
	}

	/// <exclude />
	public override void Move(
		int offsetX,
		int offsetY)
	{
		MC(ImGearARTAccessRights.Move);
		this.Shape.Move(offsetX, offsetY);
		// Only axes that actually moved raise a change event; a zero offset on both axes raises
		// none.
		if (offsetX != 0) OnPropertyChanged("X");
		if (offsetY != 0) OnPropertyChanged("Y");

    }

    /// <exclude />
	public override void Rotate(
		ImGearPoint				center,
		ImGearRotationValues	rotationAngle)
	{
		// Unlike Move, this goes straight to Shape with no access check and no change event.
		this.Shape.Rotate(center, rotationAngle);
    }

    /// <exclude />
	public override void Flip(
		ImGearPoint		center,
		ImGearFlipModes	flipMode)
	{
		this.Shape.Flip(center, flipMode);
	}

    /// <exclude />
	public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
	{
		return this.Shape.GetRenderBounds(pageDisplay);
	}

    /// <exclude />
	internal override void SaveState()
	{
		// Saving and loading of user data are left entirely to Shape.
		this.Shape.SaveUserData();
	}

    internal override void LoadState(LoadContext stream)
	{
		this.Shape.LoadUserData(stream);
	}
}
}
