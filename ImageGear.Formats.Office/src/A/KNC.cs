// Written from its callers (part 186): no file of the part holds this class. It is the Excel build's border
// edge, held by the cell's border set (EOC) and by the merged-range set (IOC): V reads it from an Open XML
// spreadsheet border element (V() gives an empty edge), Y copies it, Q and L are the flag and the width that
// IOC.L's merge compares, M and N are the edge's space and width that a paragraph's spacing adds up (DXRC) and
// that grow a box (IOC.N, EOC.Inflate), S marks an edge shared with a cell that text spills into (COC.H), W emits an edge's drawing. How an edge is read and drawn is in no file, so those
// members stop with an error.
namespace A
{
    using System.Collections.Generic;
    using DocumentFormat.OpenXml.Spreadsheet;
    using ImageGear.Core;
    using IGBorderEdgeType = ImageGear.Formats.Office.Spreadsheets.IGBorderEdgeType;

    internal class KNC
    {
        private const string NoRules = "The spreadsheet border edge (KNC) is not in the files: how an edge is read and drawn is missing.";

        public bool Q { get; set; }

        public double L { get; set; }

        public double M { get; set; }

        public double N { get; set; }

        public bool S { get; set; }

        public static KNC V()
        {
            return new KNC();
        }

        public static KNC V(BorderPropertiesType border, ZWC context)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public KNC Y()
        {
            return new KNC { Q = Q, L = L, M = M, N = N, S = S };
        }

        public static void W(KNC border, IGBorderEdgeType edge, VCD element, VCD firstInline, NPD target, string id, List<LMC> elements, KNC before, KNC after, KNC joinBefore, KNC joinAfter)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }
    }
}
