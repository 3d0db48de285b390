// Written from its callers (part 186): no file of the part holds this class. It is the Excel build's sheet
// base that the worksheet (XVC) derives from: XVC overrides the page size (N), the four page margins O, P, Q
// and R, the pagination (S), the per-page measure (T) and the after-processing reset (U), and reads the
// workbook it belongs to (Parent) and the page order (PageOrder). The readable copy left out of the build
// (Drarivan/AbstractConversionNamespace/Command.cs) names the same base: its Parent and PageOrder, the usable
// page size (M, its DestPageSize: the page size less the four margins) and an empty optional step (U, its
// SetOptionalCommands). RPC.G reads M and renders a sheet with X; X builds the page's SVG document over the
// page section and margin classes, which are not in the files, so X stops with an error.
namespace A
{
    using System.Windows;
    using ImageGear.Core;

    internal abstract class FSC
    {
        private const string NoRules = "The sheet base (FSC.X) is not in the files: the page section that a sheet is drawn into is missing.";

        private ZWC parent;

        private ESC pageOrder;

        internal FSC(ZWC parent)
        {
            // Pages run down each column group first unless the sheet says otherwise.
            Parent = parent;
            PageOrder = ESC.A;
        }

        internal ZWC Parent
        {
            get { return parent; }
            private set { parent = value; }
        }

        internal ESC PageOrder
        {
            get { return pageOrder; }
            set { pageOrder = value; }
        }

        internal abstract Size N { get; set; }

        internal abstract double O { get; }

        internal abstract double P { get; }

        internal abstract double Q { get; }

        internal abstract double R { get; }

        /// <summary>
        /// The usable page: the page size less the left and right margins (O, Q) and the top and
        /// bottom ones (P, R); with a 600 by 800 page and 10 on every side this gives 580 by 780.
        /// </summary>
        internal Size M
        {
            get
            {
                Size pageSize = N;
                return new Size(pageSize.Width - O - Q, pageSize.Height - P - R);
            }
        }

        internal abstract RPC[] S(bool explicitPageSize);

        internal abstract void T(RPC page);

        protected virtual void U()
        {
        }

        internal JWD X(Size pageSize)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }
    }
}
