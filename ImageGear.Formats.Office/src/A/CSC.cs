// Written from its callers (part 186): no file of the part holds this class. It is the Word build's border
// edge (one side of a paragraph, table or cell border): O reads it from an Open XML border element, J and K
// are its distance from the text and its width, N tells an edge that draws nothing, R merges two edges, P
// emits an edge's drawing. The Excel build's edge (KNC) is a separate class over other types (the
// spreadsheet border and edge enum), so it is written beside it. How an edge's width, style and colour are
// read and drawn is in no file, so every member that reads, merges or draws stops with an error.
namespace A
{
    using System.Collections.Generic;
    using DocumentFormat.OpenXml.Wordprocessing;
    using ImageGear.Core;
    using IGBorderEdgeType = ImageGear.Formats.Office.Wordprocessing.IGBorderEdgeType;

    internal class CSC
    {
        /// <summary>
        /// The edge's distance from the text (w:space, in points) in screen units; ROC adds it with K to the
        /// gap between paragraphs.
        /// </summary>
        public double J { get; set; }

        /// <summary>
        /// The edge's line width (w:sz, in eighths of a point) in screen units; ASC.M widens the drawn box by
        /// it.
        /// </summary>
        public double K { get; set; }

        private const string NoRules = "The Word border edge (CSC) is not in the files: how an edge is read, merged and drawn is missing.";

        public static CSC O(BorderType border, ONC context)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public static bool N(CSC border)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return false;
        }

        public static CSC R(CSC first, CSC second)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public static void P(CSC border, IGBorderEdgeType edge, VCD element, VCD firstInline, NPD target, string id, List<SMC> elements, CSC before, CSC after)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }
    }
}
