// Written from its callers (part 186): no file of the part holds this class. It is the PowerPoint build's
// text run for an inline element that takes one character position (YNC, the tab, makes one over itself
// and hands it out from CreateTextRun): the twin of the Word build's PPC (Wordprocessing/PPC.cs), which this
// follows, over a Nopi element and its run properties (BUC). Its one-character buffer is built from the
// hidden string table in PPC; which entry this build uses is unknown and nothing is decoded, so the buffer
// stops with an error.
namespace A
{
    using System;
    using System.Windows;
    using System.Windows.Media;
    using System.Windows.Media.TextFormatting;
    using ImageGear.Core;

    internal class AUC : TextEmbeddedObject
    {
        private readonly NopiElement inline;
        private readonly BUC properties;

        public AUC(NopiElement inline, UVC context)
        {
            this.inline = inline;
            properties = new BUC(inline.Style, context);
        }

        public override CharacterBufferReference CharacterBufferReference
        {
            get
            {
                ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The inline run's character buffer (AUC) is built from the hidden string table, which is not decoded.");
                return default(CharacterBufferReference);
            }
        }

        public override int Length
        {
            get { return 1; }
        }

        public override TextRunProperties Properties
        {
            get { return properties; }
        }

        public override LineBreakCondition BreakAfter
        {
            get { return LineBreakCondition.BreakPossible; }
        }

        public override LineBreakCondition BreakBefore
        {
            get { return LineBreakCondition.BreakPossible; }
        }

        public override bool HasFixedSize
        {
            get { return true; }
        }

        public override Rect ComputeBoundingBox(bool rightToLeft, bool sideways)
        {
            return new Rect(inline.BoundingBox.F, inline.BoundingBox.G, inline.BoundingBox.H, inline.BoundingBox.I);
        }

        public override void Draw(DrawingContext drawingContext, Point origin, bool rightToLeft, bool sideways)
        {
        }

        public override TextEmbeddedObjectMetrics Format(double remainingParagraphWidth)
        {
            return new TextEmbeddedObjectMetrics(inline.BoundingBox.H, inline.BoundingBox.I, inline.BoundingBox.I);
        }
    }
}
