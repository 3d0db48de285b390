using System.Collections.Generic;
using System.Drawing.Printing;
using System.Printing;

namespace GalraNo.Epm.Components.PrintDocuments.Preferences
{
    /// <summary>One printer preference of a document type: the printer, its paper, tray, orientation and copies, and the print ticket built from them.</summary>
    public class PrinterPreference
    {
        public string PrinterName { get; set; } = string.Empty;
        public string DocTypeID { get; set; } = string.Empty;
        public string SpecificDocumentID { get; set; } = string.Empty;
        public string PaperSize { get; set; } = string.Empty;
        public string PaperSource { get; set; } = string.Empty;
        public string Orientation { get; set; } = string.Empty;
        public string NumberOfCopies { get; set; } = string.Empty;
        public string PreferenceType { get; set; } = string.Empty;
        public PrintTicket NGPrintTicket { get; set; }

        /// <summary>The print-ticket media name of each paper kind that has one.</summary>
        public Dictionary<PaperKind, PageMediaSizeName> NGMediaSizeName { get; } = new Dictionary<PaperKind, PageMediaSizeName>
        {
            { PaperKind.Letter, PageMediaSizeName.NorthAmericaLetter },
            { PaperKind.Legal, PageMediaSizeName.NorthAmericaLegal },
            { PaperKind.Executive, PageMediaSizeName.NorthAmericaExecutive },
            { PaperKind.Tabloid, PageMediaSizeName.NorthAmericaTabloid },
            { PaperKind.A3, PageMediaSizeName.ISOA3 },
            { PaperKind.A4, PageMediaSizeName.ISOA4 },
            { PaperKind.A5, PageMediaSizeName.ISOA5 },
            { PaperKind.B5, PageMediaSizeName.JISB5 },
            { PaperKind.Number10Envelope, PageMediaSizeName.NorthAmericaNumber10Envelope },
            { PaperKind.MonarchEnvelope, PageMediaSizeName.NorthAmericaMonarchEnvelope },
        };
    }
}
