// Written for the build from its callers (HMD, JMD, NMD, OMD, QMD, SMD, SXD, TXD, ImGearLocatable, VXD, JCD
// and 186's pages): the SVG document and the element base classes of the library's SVG reader, with the marker
// interfaces that the elements declare. Attribute names stay in the library's hidden string table (JZD).
using System;
using System.IO;
using System.Xml;

namespace A
{
    /// <summary>Called when an attribute of an element changes (the attribute is the sender).</summary>
    internal delegate void IVD(object sender, XmlNodeChangedEventArgs e);

    /// <summary>The kind of an element (JF): which of the library's element groups it belongs to.
    /// Values: only uniqueness matters (no source gives them).</summary>
    internal enum MND
    {
        A = 0,
        B = 1,
        C = 2,
        D = 3,
        E = 4
    }

    /// <summary>
    /// An element of an SVG document. It tells its subclasses of changes to its own attributes (DF, and the D
    /// event) and to its children (AF), and is an event target.
    /// </summary>
    internal abstract class VCD : XmlElement, OCD, MCD
    {
        private readonly TSD eventTarget;

        public event IVD D;

        /// <summary>
        /// The object that the element stands for in the Office add-on's layout model (186: its element
        /// classes link themselves here when they are made, and find one another from the nodes).
        /// </summary>
        public object CQ { get; set; }

        protected VCD(string prefix, string localName, string namespaceURI, JWD document)
            : base(prefix, localName, namespaceURI, document)
        {
            this.eventTarget = new TSD(this);
            if (document != null)
            {
                document.NodeChanged += this.OnDocumentChanged;
                document.NodeInserted += this.OnDocumentChanged;
                document.NodeRemoved += this.OnDocumentChanged;
            }
        }

        private void OnDocumentChanged(object sender, XmlNodeChangedEventArgs e)
        {
            XmlAttribute attribute = e.Node as XmlAttribute;
            if (attribute != null)
            {
                XmlNode owner = attribute.OwnerElement ?? e.OldParent ?? e.NewParent;
                if (owner == this)
                {
                    this.DF(attribute);
                    IVD handler = this.D;
                    if (handler != null)
                    {
                        handler(attribute, e);
                    }
                }
                return;
            }
            XmlNode parent = e.NewParent ?? e.OldParent ?? (e.Node != null ? e.Node.ParentNode : null);
            if (parent == this)
            {
                this.AF(sender, e);
            }
        }

        /// <summary>The element's id (the attribute the document looks elements up by).</summary>
        public string FF
        {
            get { return this.GetAttribute(JZD.B(628)); }
        }

        /// <summary>The SVG document that owns the element.</summary>
        public JWD SP
        {
            get { return this.OwnerDocument as JWD; }
        }

        public virtual MND JF
        {
            get { return MND.A; }
        }

        public virtual bool IF
        {
            get { return true; }
        }

        /// <summary>An attribute of this element was set, changed or removed.</summary>
        public virtual void DF(XmlAttribute attribute)
        {
        }

        /// <summary>A child of this element was inserted, changed or removed.</summary>
        public virtual void AF(object sender, XmlNodeChangedEventArgs e)
        {
        }

        public void FE(string type, WLD listener, bool useCapture) { this.eventTarget.FE(type, listener, useCapture); }
        public void GE(string type, WLD listener, bool useCapture) { this.eventTarget.GE(type, listener, useCapture); }
        public bool HE(JED evt) { return this.eventTarget.HE(evt); }
        public void IE(string namespaceUri, string type, WLD listener, bool useCapture, object group) { this.eventTarget.IE(namespaceUri, type, listener, useCapture, group); }
        public void JE(string namespaceUri, string type, WLD listener, bool useCapture) { this.eventTarget.JE(namespaceUri, type, listener, useCapture); }
        public bool KE(string namespaceUri, string type) { return this.eventTarget.KE(namespaceUri, type); }
        public bool LE(string namespaceUri, string type) { return this.eventTarget.LE(namespaceUri, type); }
        public void ME(JED evt) { this.eventTarget.ME(evt); }
    }

    /// <summary>The base of the drawing elements (HMD, OMD, SMD, SXD, TXD).</summary>
    internal abstract class ADD : VCD
    {
        protected ADD(string prefix, string localName, string namespaceURI, JWD document)
            : base(prefix, localName, namespaceURI, document)
        {
        }

        /// <summary>The value of a style property of the element, as its presentation attribute gives it.</summary>
        public string DQ(string propertyName)
        {
            return this.GetAttribute(propertyName);
        }
    }

    /// <summary>The base of the paint-server and other non-drawing elements (NMD, QMD).</summary>
    internal abstract class XCD : VCD
    {
        protected XCD(string prefix, string localName, string namespaceURI, JWD document)
            : base(prefix, localName, namespaceURI, document)
        {
        }
    }

    /// <summary>A document that tells its text nodes' changes (OI) to its listeners.</summary>
    internal class YHD : XmlDocument
    {
        /// <summary>Raised by OI when the value of a text node changes.</summary>
        public event XmlNodeChangedEventHandler TextChanged;

        public virtual void OI(XmlText node)
        {
            XmlNodeChangedEventHandler handler = this.TextChanged;
            if (handler != null)
            {
                handler(this, new XmlNodeChangedEventArgs(node, node.ParentNode, node.ParentNode, node.Value, node.Value, XmlNodeChangedAction.Change));
            }
        }
    }

    /// <summary>
    /// A window that shows an SVG document (the image element opens a child window for a linked SVG). The
    /// Office add-on (186) lays its pages out in it: N is the layout position where the next block goes, O
    /// the area inside the page margins (F, G: its left and top; H, I: its width and height), K and L the
    /// window's height and width (186 reads K as the page's bottom limit and hands L on as the page width).
    /// </summary>
    internal interface WID
    {
        WID V(long width, long height);

        JWD J { get; set; }

        ZID N { get; }

        NND O { get; }

        double K { get; }

        double L { get; }
    }

    /// <summary>An SVG document: the window it belongs to, its namespaces and its loading from a stream.</summary>
    internal class JWD : YHD
    {
        private readonly WID window;
        private XmlNamespaceManager namespaceManager;

        public JWD(WID window)
        {
            this.window = window;
        }

        public WID BO
        {
            get { return this.window; }
        }

        /// <summary>The document's root element, under which 186 lays out a page's blocks.</summary>
        public XmlElement AO
        {
            get { return this.DocumentElement; }
        }

        /// <summary>Set on every page 186 makes when it is made (a page is not the last until told so).</summary>
        public bool IsNotLastPage { get; set; }

        /// <summary>The namespace manager that the elements' XPath look-ups use.</summary>
        public XmlNamespaceManager XR
        {
            get
            {
                if (this.namespaceManager == null)
                {
                    this.namespaceManager = new XmlNamespaceManager(this.NameTable);
                }
                return this.namespaceManager;
            }
        }

        /// <summary>Loads the document from a stream; url is its address, for relative references.</summary>
        public void ZR(string url, Stream data)
        {
            XmlReaderSettings settings = new XmlReaderSettings();
            settings.DtdProcessing = DtdProcessing.Ignore;
            settings.XmlResolver = null;
            using (XmlReader reader = XmlReader.Create(data, settings, url))
            {
                this.Load(reader);
            }
        }
    }

    // Marker interfaces of the SVG element model: the element classes declare them; no caller reads a member
    // through them.
    internal interface MCD { }
    internal interface LCD { }
    internal interface UCD { }
    internal interface TCD { }
    internal interface SCD { }
    internal interface MDD { }
    internal interface NDD { }
    internal interface WCD { }
    internal interface YCD { }
    internal interface ZCD { }
    internal interface QFD { }
    internal interface OQD { }
    internal interface RWD { }
    internal interface RMD { }
    internal interface AKD { }
    internal interface DFD { }
    internal interface HED { }
    internal interface YJD { }
    internal interface PMD { }
    internal interface IMD { }
    internal interface QID { }
    /// <summary>A text node of the document: an event target.</summary>
    internal interface UMD : OCD { }
    internal interface IED { }
    /// <summary>A color-profile element (SMD.CM looks it up by name).</summary>
    internal interface EFD : DFD { }
}
