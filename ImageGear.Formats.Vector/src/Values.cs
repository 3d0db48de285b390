// Written for the build from its callers (HMD, JMD, NMD, OMD, SMD, SXD, TXD, VXD, WXD, XXD, YXD, ImGearMeasurable,
// ImGearTransform): the attribute values of the SVG elements (lengths, enumerations, strings, string lists,
// transform lists) and the reference, resource and aspect-ratio helpers that the elements hold.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Net;
using System.Text.RegularExpressions;
using System.Xml;

namespace A
{
    /// <summary>Which way a length is measured. Values: only uniqueness matters (no source gives them).</summary>
    internal enum CLD
    {
        A = 0,
        B = 1
    }

    /// <summary>A length: its value in user units.</summary>
    internal interface TQD
    {
        double I { get; }
    }

    /// <summary>An animated length: base (C) and animated (D) value.</summary>
    internal interface ULD
    {
        TQD C { get; }
        TQD D { get; }
    }

    /// <summary>An item of a length list.</summary>
    internal interface ELD { }

    /// <summary>The number parser of the SVG values (invariant culture).</summary>
    internal static class EOD
    {
        public static double H(string text)
        {
            return double.Parse(text.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture);
        }
    }

    /// <summary>A length read from text: the number at its start (its unit is not applied).</summary>
    internal class LSD : TQD
    {
        private static readonly Regex NumberPattern = new Regex(@"^\s*[-+]?(\d+\.?\d*|\.\d+)([eE][-+]?\d+)?");
        private double value;

        public LSD(string text)
        {
            Match match = NumberPattern.Match(text ?? string.Empty);
            this.value = match.Success ? EOD.H(match.Value) : 0.0;
        }

        /// <summary>The value in user units; 186 sets it before it writes the length out (K).</summary>
        public double I
        {
            get { return this.value; }
            set { this.value = value; }
        }
    }

    /// <summary>A length of an element's attribute: its text, or the default when the text is empty.</summary>
    internal sealed class FLD : LSD, ELD
    {
        private readonly VCD owner;
        private readonly string propertyName;
        private readonly CLD direction;

        public FLD(VCD owner, string propertyName, CLD direction, string value, string defaultValue)
            : base(string.IsNullOrEmpty(value) ? defaultValue : value)
        {
            this.owner = owner;
            this.propertyName = propertyName;
            this.direction = direction;
        }

        /// <summary>The name of the attribute the length is the value of.</summary>
        public string N
        {
            get { return this.propertyName; }
        }

        /// <summary>The length as attribute text: its value in user units, in the invariant culture.</summary>
        public string K
        {
            get { return this.I.ToString(CultureInfo.InvariantCulture); }
        }
    }

    /// <summary>The animated length of an element's attribute (no animation: both values are the attribute's).</summary>
    internal sealed class YWD : ULD
    {
        private readonly FLD value;

        public YWD(VCD owner, string attributeName, CLD direction, string defaultValue)
        {
            string text = owner.HasAttribute(attributeName) ? owner.GetAttribute(attributeName) : defaultValue;
            this.value = new FLD(owner, attributeName, direction, text, defaultValue);
        }

        public TQD C
        {
            get { return this.value; }
        }

        public TQD D
        {
            get { return this.value; }
        }
    }

    /// <summary>A list of lengths.</summary>
    internal class KSD<T> : IEnumerable<T>
    {
        private readonly List<T> items = new List<T>();

        /// <summary>Empties the list.</summary>
        public void I()
        {
            this.items.Clear();
        }

        /// <summary>Adds an item at the end and returns it.</summary>
        public T O(T item)
        {
            this.items.Add(item);
            return item;
        }

        public IEnumerator<T> GetEnumerator()
        {
            return this.items.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return this.items.GetEnumerator();
        }
    }

    internal interface TWD { }

    /// <summary>An animated enumeration value.</summary>
    internal interface PND
    {
        ushort C { get; }
        ushort D { get; }
    }

    /// <summary>An enumeration value of an attribute (no animation).</summary>
    internal sealed class PPD : PND
    {
        private readonly ushort value;

        public PPD(ushort value)
        {
            this.value = value;
        }

        public ushort C
        {
            get { return this.value; }
        }

        public ushort D
        {
            get { return this.value; }
        }
    }

    // Enumerations of attribute values. Values: only uniqueness matters (no source gives them).
    /// <summary>Spacing of a text path.</summary>
    internal enum HYD : ushort { A = 1, B = 2 }
    /// <summary>Method of a text path.</summary>
    internal enum TRD : ushort { A = 1, B = 2 }
    /// <summary>Units of a paint server or of a content.</summary>
    internal enum GYD : ushort { A = 1, B = 2 }
    /// <summary>Spread method of a gradient.</summary>
    internal enum MMD : ushort { A = 1, B = 2, C = 3, D = 0 }

    /// <summary>An animated string.</summary>
    internal interface OSD
    {
        string C { get; }
        string D { get; }
    }

    /// <summary>A list of strings.</summary>
    internal interface VRD
    {
        uint H { get; }
        string K(uint index);
    }

    /// <summary>A string list read from an attribute: its items are separated by white space.</summary>
    internal sealed class JTD : VRD, IEnumerable<string>
    {
        private readonly List<string> items = new List<string>();

        public JTD(string text)
        {
            if (text != null)
            {
                this.items.AddRange(text.Split(new char[] { ' ', '\t', '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries));
            }
        }

        public uint H
        {
            get { return (uint)this.items.Count; }
        }

        public string K(uint index)
        {
            return index < this.items.Count ? this.items[(int)index] : null;
        }

        public IEnumerator<string> GetEnumerator()
        {
            return this.items.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return this.items.GetEnumerator();
        }
    }

    /// <summary>An animated transform list.</summary>
    internal interface FQD { }

    /// <summary>A transform of a transform list (ImGearTransform).</summary>
    internal interface FFD { }

    /// <summary>The transform list of an attribute: each "name(values)" item becomes an ImGearTransform.</summary>
    internal sealed class GQD : FQD
    {
        private static readonly Regex ItemPattern = new Regex(@"[A-Za-z]+\s*\([^)]*\)");
        private readonly List<FFD> items = new List<FFD>();

        public GQD(string text)
        {
            if (!string.IsNullOrEmpty(text))
            {
                foreach (Match match in ItemPattern.Matches(text))
                {
                    this.items.Add(new ImGearTransform(match.Value));
                }
            }
        }

        public int Count
        {
            get { return this.items.Count; }
        }

        public FFD this[int index]
        {
            get { return this.items[index]; }
        }
    }

    /// <summary>A 2D matrix.</summary>
    internal interface MSD
    {
        double A { get; }
        double B { get; }
        double C { get; }
        double D { get; }
        double E { get; }
        double F { get; }
    }

    /// <summary>
    /// A 2D affine matrix [a c e; b d f; 0 0 1]. R, T, U, Y and Z return this matrix multiplied on the right by
    /// a translation, a scale, a rotation (degrees) and an X or Y skew (degrees).
    /// </summary>
    internal sealed class NSD : MSD
    {
        private readonly double a, b, c, d, e, f;

        public NSD() : this(1, 0, 0, 1, 0, 0)
        {
        }

        public NSD(double a, double b, double c, double d, double e, double f)
        {
            this.a = a; this.b = b; this.c = c; this.d = d; this.e = e; this.f = f;
        }

        public double A { get { return this.a; } }
        public double B { get { return this.b; } }
        public double C { get { return this.c; } }
        public double D { get { return this.d; } }
        public double E { get { return this.e; } }
        public double F { get { return this.f; } }

        private NSD Multiply(double a2, double b2, double c2, double d2, double e2, double f2)
        {
            return new NSD(
                this.a * a2 + this.c * b2,
                this.b * a2 + this.d * b2,
                this.a * c2 + this.c * d2,
                this.b * c2 + this.d * d2,
                this.a * e2 + this.c * f2 + this.e,
                this.b * e2 + this.d * f2 + this.f);
        }

        public NSD R(double tx, double ty)
        {
            return this.Multiply(1, 0, 0, 1, tx, ty);
        }

        public NSD T(double sx, double sy)
        {
            return this.Multiply(sx, 0, 0, sy, 0, 0);
        }

        public NSD U(double angle)
        {
            double radians = angle * Math.PI / 180.0;
            double cos = Math.Cos(radians);
            double sin = Math.Sin(radians);
            return this.Multiply(cos, sin, -sin, cos, 0, 0);
        }

        public NSD Y(double angle)
        {
            return this.Multiply(1, 0, Math.Tan(angle * Math.PI / 180.0), 1, 0, 0);
        }

        public NSD Z(double angle)
        {
            return this.Multiply(1, Math.Tan(angle * Math.PI / 180.0), 0, 1, 0, 0);
        }
    }

    /// <summary>An animated number.</summary>
    internal interface XOD { }

    /// <summary>An animated length of a measurable value.</summary>
    internal interface IFD { }

    /// <summary>A preserve-aspect-ratio value.</summary>
    internal interface GRD { }

    /// <summary>An animated preserve-aspect-ratio value.</summary>
    internal interface WPD
    {
        GRD C { get; }
        GRD D { get; }
    }

    /// <summary>The preserve-aspect-ratio value of an element: its text as given.</summary>
    internal sealed class HRD : GRD
    {
        private readonly string text;
        private readonly VCD owner;

        public HRD(string text, VCD owner)
        {
            this.text = text;
            this.owner = owner;
        }

        public override string ToString()
        {
            return this.text;
        }
    }

    /// <summary>An animated boolean.</summary>
    internal interface KTD
    {
        bool C { get; }
        bool D { get; }
    }

    /// <summary>
    /// The external-resources-required handler of an element. Its attribute's name is in the hidden string table,
    /// so the value stops with an error.
    /// </summary>
    internal sealed class OPD
    {
        private readonly VCD owner;

        public OPD(VCD owner)
        {
            this.owner = owner;
        }

        public KTD D
        {
            get { throw new NotSupportedException("The name of the external-resources attribute is in the library's hidden string table, which is not in the files."); }
        }
    }

    /// <summary>
    /// The preserve-aspect-ratio handler of an element. Its attribute's name is in the hidden string table, so
    /// the value stops with an error.
    /// </summary>
    internal sealed class HJD
    {
        private readonly VCD owner;

        public HJD(VCD owner)
        {
            this.owner = owner;
        }

        public WPD FG
        {
            get { throw new NotSupportedException("The name of the aspect-ratio attribute is in the library's hidden string table, which is not in the files."); }
        }
    }

    /// <summary>
    /// The link of an element to another element or resource (its xlink href: the names JZD 8743 and 8752, as
    /// OMD reads them). AR is the element of the same document that a "#id" link names; ZQ the link as an
    /// absolute address; BR the response to a request for it. TB tells of a change to the link.
    /// </summary>
    internal sealed class BLD
    {
        private readonly VCD owner;
        private WebResponse response;

        public event XmlNodeChangedEventHandler TB;

        public BLD(VCD owner)
        {
            this.owner = owner;
            this.owner.D += this.OnAttributeChanged;
        }

        private void OnAttributeChanged(object sender, XmlNodeChangedEventArgs e)
        {
            XmlAttribute attribute = sender as XmlAttribute;
            if (attribute != null && attribute.NamespaceURI == JZD.B(8752) && attribute.LocalName == JZD.B(8743))
            {
                this.response = null;
                XmlNodeChangedEventHandler handler = this.TB;
                if (handler != null)
                {
                    handler(sender, e);
                }
            }
        }

        private sealed class Link : OSD
        {
            private readonly string value;

            public Link(string value)
            {
                this.value = value;
            }

            public string C { get { return this.value; } }
            public string D { get { return this.value; } }
        }

        public OSD AH
        {
            get { return new Link(this.owner.GetAttribute(JZD.B(8743), JZD.B(8752))); }
        }

        public XmlNode AR
        {
            get
            {
                string link = this.AH.D;
                if (string.IsNullOrEmpty(link) || !link.StartsWith("#") || this.owner.OwnerDocument == null)
                {
                    return null;
                }
                return this.owner.OwnerDocument.GetElementById(link.Substring(1));
            }
        }

        public string ZQ
        {
            get
            {
                string link = this.AH.D;
                if (string.IsNullOrEmpty(link))
                {
                    return null;
                }
                string baseUri = this.owner.BaseURI;
                if (string.IsNullOrEmpty(baseUri))
                {
                    return new Uri(link, UriKind.RelativeOrAbsolute).IsAbsoluteUri ? link : null;
                }
                return new Uri(new Uri(baseUri), link).AbsoluteUri;
            }
        }

        public WebResponse BR
        {
            get
            {
                if (this.response == null)
                {
                    string address = this.ZQ;
                    if (address == null)
                    {
                        return null;
                    }
                    this.response = WebRequest.Create(address).GetResponse();
                }
                return this.response;
            }
        }
    }

    /// <summary>An element instance of a use element's tree.</summary>
    internal interface RLD { }

    /// <summary>A list of element instances.</summary>
    internal interface QHD
    {
        ulong B { get; }
        RLD C(ulong index);
    }

    /// <summary>The child instances of an element instance: one for each element child of its node.</summary>
    internal sealed class RHD : QHD
    {
        private readonly List<RLD> items = new List<RLD>();

        public RHD(OMD owner, TMD parent)
        {
            XmlNode node = parent.RL as XmlNode;
            if (node != null)
            {
                foreach (XmlNode child in node.ChildNodes)
                {
                    if (child is UCD)
                    {
                        this.items.Add(new TMD(child, owner, parent));
                    }
                }
            }
        }

        public ulong B
        {
            get { return (ulong)this.items.Count; }
        }

        public RLD C(ulong index)
        {
            return index < (ulong)this.items.Count ? this.items[(int)index] : null;
        }
    }

    /// <summary>The render state that the renderers' visitors (JCD) are given.</summary>
    internal interface CQD { }

    /// <summary>The attribute look-up table of the text elements, built once by HMD.DF.</summary>
    internal static class HZD
    {
        internal static Dictionary<string, int> O;
    }

    /// <summary>A point of a text's glyph.</summary>
    internal interface SHD { }

    /// <summary>
    /// A rectangle: the extent of a text's glyph, or a window's area inside the page margins (WID.O). F and
    /// G are its left and top, H and I its width and height.
    /// </summary>
    internal sealed class NND
    {
        public NND()
        {
        }

        public NND(double left, double top, double width, double height)
        {
            this.F = left;
            this.G = top;
            this.H = width;
            this.I = height;
        }

        public double F { get; private set; }

        public double G { get; private set; }

        public double H { get; private set; }

        public double I { get; private set; }
    }

    /// <summary>
    /// The conversion of an element identifier that holds the marker JZD 25 (JCD.HB). Its body is not in the
    /// files, so it stops with an error.
    /// </summary>
    internal static class OOD
    {
        public static string L(string text)
        {
            throw new NotSupportedException("The identifier conversion of the SVG renderer is not in the files.");
        }
    }
}
