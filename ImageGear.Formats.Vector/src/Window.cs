// Written for the build from its callers (SMD, and 186's pages: ONC.CreatePageNode, NNC, UMC, COC, LOC, XVC,
// RVC, NTC, AF): the window an SVG document is shown in, with the page margins it is made with, the layout
// position it keeps, and the document's root element class. The element factory that would make the root
// element from its name is not in the files (its names are in the hidden string tables).
namespace A
{
    /// <summary>
    /// The layout position of a window (WID.N): where the next block of a page goes. 186 moves it as it lays
    /// blocks out (X across, Y down).
    /// </summary>
    internal sealed class ZID
    {
        public double X;
        public double Y;
    }

    /// <summary>
    /// The margins of a page (ONC.CreatePageNode sets each one the document gives above zero; an unset margin
    /// stays 0). The gutter is the binding margin beside the left margin.
    /// </summary>
    internal sealed class PWD
    {
        public double Left { get; set; }

        public double Top { get; set; }

        public double Right { get; set; }

        public double Bottom { get; set; }

        public double Gutter { get; set; }
    }

    /// <summary>
    /// A window of a given size (a page of 186, or the child window SMD opens for a linked SVG, V). Its
    /// margins (Logic) place the area inside them (O) and put the layout position (N) at that area's top
    /// left corner: left margin plus gutter across, top margin down.
    /// </summary>
    internal sealed class XID : WID
    {
        private readonly long width;
        private readonly long height;
        private readonly ZID position = new ZID();
        private PWD logic;
        private NND contentArea;

        public XID(long width, long height, WID parent)
        {
            this.width = width;
            this.height = height;
            this.Logic = null;
        }

        /// <summary>The page margins; null is no margins.</summary>
        public PWD Logic
        {
            get
            {
                return this.logic;
            }
            set
            {
                this.logic = value;
                PWD margins = value ?? new PWD();
                double left = margins.Left + margins.Gutter;
                this.contentArea = new NND(left, margins.Top, this.width - left - margins.Right, this.height - margins.Top - margins.Bottom);
                this.position.X = this.contentArea.F;
                this.position.Y = this.contentArea.G;
            }
        }

        public WID V(long width, long height)
        {
            return new XID(width, height, this);
        }

        public JWD J { get; set; }

        public ZID N
        {
            get { return this.position; }
        }

        public NND O
        {
            get { return this.contentArea; }
        }

        public double K
        {
            get { return this.height; }
        }

        public double L
        {
            get { return this.width; }
        }
    }

    /// <summary>The root element of an SVG document (186's page root: the section its blocks are laid out under).</summary>
    internal class GWD : VCD
    {
        public GWD(string prefix, string localName, string namespaceURI, JWD document)
            : base(prefix, localName, namespaceURI, document)
        {
        }
    }
}
