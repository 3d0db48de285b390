// Written for the build from its callers (ImGearARTMark's legacy mark conversion and ArtPageCodec): the callout
// mark of the ART format, a text mark with a callout, built like the text stamp (ImGearARTTextStamp) over an
// inner text mark (fb) that every member forwards to. 266's ImGearARTTextCallout is the other version's copy,
// written against that version's mark base, which no part holds. The public constructor and the text members
// are those that the annotation forms (074) call; they are the inner text mark's, as in the text stamp.
using System;
using ArtRendering;

namespace ImageGear.ART
{
    public class ImGearARTTextCallout : ImGearARTMark
    {
        internal ImGearARTText fb;

        internal ImGearARTTextCallout(MarkRecord record)
        {
            fb = new ImGearARTText(record);
        }

        public ImGearARTTextCallout(ImageGear.Core.IImGearRectangle rect, string text, ImageGear.Core.IImGearRGBQuad textColor,
            string fontName, float fontSize, ImGearARTFontStyles fontStyle, ImGearARTCallout callout)
        {
            fb = new ImGearARTText(rect, text, textColor,
                ImGearARTTextType.DIRECT_TEXT, -1, (ImageGear.Core.IImGearRGBQuad)null, (ImGearARTBorder)null, false, 255, fontName, fontSize, fontStyle, (ImGearARTPin)null, callout);
        }

        public int X
        {
            get { return fb.X; }
            set { fb.X = value; }
        }

        public int Y
        {
            get { return fb.Y; }
            set { fb.Y = value; }
        }

        public int Width
        {
            get { return fb.Width; }
            set { fb.Width = value; }
        }

        public int Height
        {
            get { return fb.Height; }
            set { fb.Height = value; }
        }

        public ImageGear.Core.IImGearRGBQuad TextColor
        {
            get { return fb.TextColor; }
            set { fb.TextColor = value; }
        }

        public ImGearARTCallout Callout
        {
            get { return fb.Callout; }
            set { fb.Callout = value; }
        }

        public bool BeginEdit(ImageGear.Display.IImGearScrollableView pageView, ImageGear.Display.ImGearPageDisplay pageDisplay)
        {
            return fb.BeginEdit(pageView, pageDisplay);
        }

        public void EndEdit(ImageGear.Display.IImGearScrollableView pageView)
        {
            fb.EndEdit(pageView);
        }

        internal override void WriteRecord(MarkRecord record)
        {
            fb.WriteRecord(record);
        }

        internal override ImGearARTSelectionType SelectionType
        {
            get { return fb.SelectionType; }
        }

        internal override Object SelectionData
        {
            get { return fb.SelectionData; }
        }

        public override bool Visible
        {
            get { return fb.Visible; }
            set { fb.Visible = value; }
        }

        public override ImGearARTMarkType Type
        {
            get { return ImGearARTMarkType.CALLOUT; }
        }

        public override ImageGear.Core.ImGearRectangle Bounds
        {
            get { return fb.Bounds; }
        }

        // The text members that the DICOM add-on (093) reads when it saves a callout.
        public string Text
        {
            get { return fb.Text; }
        }

        public string FontName
        {
            get { return fb.FontName; }
        }

        public float FontSize
        {
            get { return fb.FontSize; }
        }

        internal override Object GetState()
        {
            return fb.GetState();
        }

        internal override void DrawMark(DrawContext context, System.Drawing.Graphics graphics)
        {
            fb.DrawMark(context, graphics);
        }

        internal override void ApplyMarkType(ImGearARTMarkType newType)
        {
        }

        public override void Move(int offsetX, int offsetY)
        {
            fb.Move(offsetX, offsetY);
        }

        internal override void BeginUpdate()
        {
            fb.BeginUpdate();
        }

        internal override void EndUpdate()
        {
            fb.EndUpdate();
        }
    }
}
