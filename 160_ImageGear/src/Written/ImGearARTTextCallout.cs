// Written for the build from its callers (ImGearARTMark's legacy mark conversion and ArtPageCodec): the callout
// mark of the ART format, a text mark with a callout, built like the text stamp (ImGearARTTextStamp) over an
// inner text mark (fb) that every member forwards to. 266's ImGearARTTextCallout is the other version's copy,
// written against that version's mark base, which no part holds.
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
