// Written for the build from their callers (the marks' record constructors and WriteRecord, ArtPageCodec): the
// fields of the named blocks of the binary ART format.
using ImageGear.Core;

namespace ArtRendering
{
    /// <summary>The points of a mark (callout, polygon, polyline, curve, line).</summary>
    internal sealed partial class CalloutPayload
    {
        public ImGearPoint[] gm;

        public CalloutPayload(int count)
        {
            this.gm = new ImGearPoint[count];
        }

        // The points and their count, as the different marks name them.
        public ImGearPoint[] Points { get { return this.gm; } }
        public ImGearPoint[] oiAnoDatArray { get { return this.gm; } }
        public int b { get { return this.gm.Length; } }
        public int NrPoints { get { return this.gm.Length; } }
        public int NumberOfPoints { get { return this.gm.Length; } }
    }

    /// <summary>The text of a mark (plain text, and rich text as RTF).</summary>
    internal sealed partial class TextPayload
    {
        public int b;
        public string hg;
        public string rtf;

        // The text, as the different marks name it.
        public string oiAnTextString { get { return this.hg; } set { this.hg = value; } }
        public string text { get { return this.hg; } set { this.hg = value; } }
    }

    /// <summary>A file name (audio and image marks).</summary>
    internal sealed partial class FileNameRecord
    {
        public string StringValue;
    }

    /// <summary>A ruler: its two points, end line lengths, precision and aspect ratio.</summary>
    internal sealed partial class RulerPointsData
    {
        public ImGearPoint[] points = new ImGearPoint[2];
        public int startLineLength, endLineLength, precision;
        public int rNumeratorX, rNumeratorY, rDenominatorX, rDenominatorY;
    }

    /// <summary>A protractor: its three points, arc radius, precision and aspect ratio.</summary>
    internal sealed partial class ProtractorData
    {
        public ImGearPoint[] Points = new ImGearPoint[3];
        public int ArcRadius, Precision;
        public int ArcAspectNumeratorX, ArcAspectNumeratorY, ArcAspectDenominatorX, ArcAspectDenominatorY;
    }

    /// <summary>An encrypted region: its method and password.</summary>
    internal sealed partial class EncryptionPayload
    {
        public int method;
        public byte[] pwd;
    }

    /// <summary>An arrow: its head type (d), angle (e), length (f) and its two points (gp).</summary>
    internal sealed partial class ArrowRecord
    {
        public int d, e, f;
        public CalloutPayload gp = new CalloutPayload(2);
    }

    /// <summary>The page of an image mark.</summary>
    internal sealed partial class PageRecord
    {
        public ImGearPage Page;
    }

    /// <summary>The placement of an image mark: its orientation and its fit, alignment and aspect ratio.</summary>
    internal sealed partial class OrientationRecord
    {
        public int Orientation;
        public int[] Parameters = new int[4];
        public int[] hb = new int[4];
    }

    /// <summary>The orientation of the page (b).</summary>
    internal sealed partial class OrientationBlock
    {
        public int b;

        public OrientationBlock(int orientation)
        {
            this.b = orientation;
        }
    }

    /// <summary>The identifier of a mark.</summary>
    internal sealed partial class IndexBlock
    {
        public int b;

        public IndexBlock(int markId)
        {
            this.b = markId;
        }
    }

    /// <summary>The group name of a mark.</summary>
    internal sealed partial class GroupBlock
    {
        public string b;

        public GroupBlock(string name)
        {
            this.b = name;
        }
    }

    /// <summary>The text of a legacy text mark.</summary>
    internal sealed partial class AnnotationText
    {
        public int b;
    }
}
