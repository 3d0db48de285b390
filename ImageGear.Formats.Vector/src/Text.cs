// Written for the build from its callers (GMD, JMD, MXD, FMD, HMD): the text elements of the SVG document and
// the pieces of the WPF text renderer that GMD, the text-path renderer, builds on. What reads a style property
// by its name (the names are in the library's hidden string table) or draws stops with an error: those bodies
// are not in the files.
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Media;
using System.Xml;

namespace A
{
    /// <summary>A text element (the text that text spans, references and paths belong to).</summary>
    internal class VWD : HMD
    {
        public VWD(string prefix, string localName, string namespaceURI, JWD document)
            : base(prefix, localName, namespaceURI, document)
        {
        }
    }

    /// <summary>A text span.</summary>
    internal sealed class CPD : HMD
    {
        public CPD(string prefix, string localName, string namespaceURI, JWD document)
            : base(prefix, localName, namespaceURI, document)
        {
        }
    }

    /// <summary>A text reference (its text is that of the element it links to).</summary>
    internal sealed class EPD : HMD
    {
        public EPD(string prefix, string localName, string namespaceURI, JWD document)
            : base(prefix, localName, namespaceURI, document)
        {
        }
    }

    /// <summary>Where a text run is placed: E tells whether the element gives its own position (F) and rotation (G).</summary>
    internal sealed class OKD
    {
        public bool E;
        public Point F;
        public double G;
    }

    /// <summary>The alignment of a text (text-anchor). Values: only uniqueness matters (no source gives them).</summary>
    internal enum ZTD
    {
        B = 0,
        C = 1,
        D = 2
    }

    /// <summary>A font: family, weight, style and stretch. F tells that no family is given.</summary>
    internal sealed class YND
    {
        private readonly FontFamily family;
        private readonly FontWeight weight;
        private readonly FontStyle style;
        private readonly FontStretch stretch;

        public YND(FontFamily family, FontWeight weight, FontStyle style, FontStretch stretch)
        {
            this.family = family;
            this.weight = weight;
            this.style = style;
            this.stretch = stretch;
        }

        public bool F { get { return this.family == null; } }
        public FontFamily G { get { return this.family; } }
        public FontWeight H { get { return this.weight; } }
        public FontStyle I { get { return this.style; } }
        public FontStretch J { get { return this.stretch; } }
    }

    /// <summary>Maps a font name that the document gives to a font of the machine (MXD).</summary>
    internal abstract class LXD
    {
        public abstract YND B(string fontName, YND defaults, CRD renderParams);
    }

    /// <summary>The settings of a rendering: the font name mapping.</summary>
    internal sealed class CRD
    {
        public LXD V { get; set; }
    }

    /// <summary>The context of a rendering (what a renderer draws into).</summary>
    internal sealed class CVD
    {
        public CVD(CRD settings, DrawingContext drawing)
        {
            this.Settings = settings;
            this.Drawing = drawing;
        }

        public CRD Settings { get; private set; }

        public DrawingContext Drawing { get; private set; }
    }

    /// <summary>
    /// The base of the text renderers (GMD renders text paths). It holds the element, the settings (G) and the
    /// drawing context (E); the style look-ups read properties by names that are in the hidden string table, so
    /// they stop with an error.
    /// </summary>
    internal abstract class AJD
    {
        private readonly VWD element;
        private readonly CVD context;

        protected AJD(VWD element, CVD context)
        {
            this.element = element;
            this.context = context;
        }

        /// <summary>Set once a text path has been laid out.</summary>
        protected bool R { get; set; }

        /// <summary>The font name of the text, when the document names one to map.</summary>
        protected string D { get; set; }

        protected DrawingContext E { get { return this.context != null ? this.context.Drawing : null; } }

        protected VWD F { get { return this.element; } }

        protected CRD G { get { return this.context != null ? this.context.Settings : null; } }

        public abstract void K(HMD element, ref Point position, string text, double rotation, OKD positionInfo);

        public abstract void L(HMD element, ref Point position, string text, double rotation, OKD positionInfo);

        private static Exception StyleNotInFiles()
        {
            return new NotSupportedException("The text renderer's style look-ups read properties named in the library's hidden string table, which is not in the files.");
        }

        /// <summary>The position and rotation that an element's attributes give its text.</summary>
        public static OKD W(HMD element, Point position)
        {
            throw StyleNotInFiles();
        }

        protected string U(HMD element, XmlNode textNode) { throw StyleNotInFiles(); }
        protected string V(HMD element) { throw StyleNotInFiles(); }
        protected double X(HMD element) { throw StyleNotInFiles(); }
        protected FontFamily JB(HMD element, double fontSize) { throw StyleNotInFiles(); }
        protected FontStyle GB(HMD element) { throw StyleNotInFiles(); }
        protected FontWeight DB(HMD element) { throw StyleNotInFiles(); }
        protected FontStretch HB(HMD element) { throw StyleNotInFiles(); }
        protected FMD KB(HMD element) { throw StyleNotInFiles(); }
        protected TextDecorationCollection IB(HMD element) { throw StyleNotInFiles(); }
    }

    /// <summary>Reads a paint property of an element (fill or stroke) for the renderer.</summary>
    internal sealed class APD
    {
        private readonly CRD settings;
        private readonly HMD element;
        private readonly string propertyName;

        public APD(CRD settings, HMD element, string propertyName)
        {
            this.settings = settings;
            this.element = element;
            this.propertyName = propertyName;
        }

        public Brush RC()
        {
            throw new NotSupportedException("The paint reader of the SVG renderer is not in the files.");
        }

        public Pen SC()
        {
            throw new NotSupportedException("The paint reader of the SVG renderer is not in the files.");
        }
    }

    /// <summary>Makes the geometry of a shape element for the renderer.</summary>
    internal static class KCD
    {
        public static Geometry BC(VCD element, bool optimize)
        {
            throw new NotSupportedException("The geometry builder of the SVG renderer is not in the files.");
        }
    }

    /// <summary>
    /// Collects the text runs of a text path (S starts, T adds a run in the current font, U ends) and lays them
    /// out along the path (V). The lay-out is not in the files, so V stops with an error.
    /// </summary>
    internal sealed class LHD
    {
        private readonly List<KeyValuePair<string, Point>> runs = new List<KeyValuePair<string, Point>>();

        public double R { get; set; }
        public FontFamily M { get; set; }
        public FontStyle N { get; set; }
        public FontWeight O { get; set; }
        public FontStretch P { get; set; }
        public Brush Q { get; set; }

        public void S()
        {
            this.runs.Clear();
        }

        public void T(string text, Point position)
        {
            this.runs.Add(new KeyValuePair<string, Point>(text, position));
        }

        public void U()
        {
        }

        public void V(DrawingContext drawing, PathGeometry path, ULD startOffset, TextAlignment alignment, HYD spacing, TRD method)
        {
            throw new NotSupportedException("The text-on-path lay-out of the SVG renderer is not in the files.");
        }
    }
}
