// Written from its callers (part 186): no file of the part holds this class. It is the Excel build's open
// workbook: the context every sheet, style and cell reader is given (XVC, AXC, EOC, IOC, GOC...), which
// paginates a sheet (U), copies itself for a cloned document (Q) and maps a sheet's paper size code to a page
// size (W). Nothing in the files opens a workbook (the format registration MSC that did is left out), and how
// a workbook is read and paginated is in no file, so every member stops with an error.
namespace A
{
    using System;
    using System.Collections.Generic;
    using System.Windows;
    using ImageGear.Core;

    internal class ZWC : IDisposable
    {
        private const string NoRules = "The workbook (ZWC) is not in the files: how a workbook is read and paginated is missing.";

        private readonly List<XVC> sheets = new List<XVC>();

        internal List<XVC> Sheets
        {
            get { return sheets; }
        }

        internal static Size W(uint paperSize)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return Size.Empty;
        }

        internal ZWC Q()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        internal RPC[] U(int sheetIndex, Size pageSize, ESC pageOrder, out int pageCount)
        {
            pageCount = 0;
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        public void Dispose()
        {
        }
    }
}
