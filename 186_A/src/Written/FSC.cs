// Written from its callers (part 186): no file of the part holds this class. It is the Excel build's sheet
// base that the worksheet (XVC) derives from: XVC overrides the page size (N), the four page values O, P, Q
// and R, the pagination (S), the per-page measure (T) and the after-processing reset (U). RPC.G reads M and
// renders a sheet with X. What M is beside N and how a sheet is drawn into an SVG page are in no file, so M
// and X stop with an error.
namespace A
{
    using System.Windows;
    using ImageGear.Core;

    internal abstract class FSC
    {
        private const string NoRules = "The sheet base (FSC.M/X) is not in the files: how a sheet is drawn into an SVG page is missing.";

        internal abstract Size N { get; set; }

        internal abstract double O { get; }

        internal abstract double P { get; }

        internal abstract double Q { get; }

        internal abstract double R { get; }

        internal Size M
        {
            get
            {
                ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
                return Size.Empty;
            }
        }

        internal abstract RPC[] S(bool explicitPageSize);

        internal abstract void T(RPC page);

        protected abstract void U();

        internal JWD X(Size pageSize)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }
    }
}
