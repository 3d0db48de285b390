// Written from its callers (part 186): no file of the part holds this class. It is the Excel build's open
// workbook: the context every sheet, style and cell reader is given (XVC, AXC, EOC, IOC, GOC...), which
// paginates a sheet (U), copies itself for a cloned document (Q) and maps a sheet's paper size code to a page
// size (W). Nothing in the files opens a workbook (the format registration MSC that did is left out), and how
// a workbook is read and paginated is in no file, so every member that reads or paginates the workbook stops
// with an error (also T, V and S, the book document's page cache and range, and Z, a theme colour).
// What the layout classes read besides is held here as the Word build's context ONC holds it: the rendering
// defaults (Defaults, the sheet defaults URC), the text formatter (Formatter, the sheet's NTC as ONC's is FXC), the default flow
// direction of a paragraph style (AB, as ONC.AB) and the workbook settings (Settings, the workbook settings XOC).
namespace A
{
    using System;
    using System.Collections.Generic;
    using System.Windows;
    using System.Windows.Media;
    using ImageGear.Core;

    internal class ZWC : IDisposable
    {
        private const string NoRules = "The workbook (ZWC) is not in the files: how a workbook is read and paginated is missing.";

        private readonly List<XVC> sheets = new List<XVC>();

        private readonly XOC settings = new XOC();

        private URC defaults;

        private NTC formatter;

        public ZWC()
        {
            defaults = new URC();
            // The workbook settings start from their fixed defaults until a workbook supplies its own.
            settings.I();
            formatter = new NTC(this);
        }

        internal URC Defaults
        {
            get { return defaults; }
        }

        internal NTC Formatter
        {
            get { return formatter; }
        }

        internal XOC Settings
        {
            get { return settings; }
        }

        /// <summary>
        /// The style's own flow direction (LTC.ZB) when it has one, else the default one.
        /// </summary>
        internal FlowDirection AB(AXC style)
        {
            FlowDirection direction = Defaults.FlowDirection;
            if (style != null)
            {
                style.S<FlowDirection>(LTC.ZB, ref direction);
            }
            return direction;
        }

        internal Color Z(uint themeColorIndex)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return default(Color);
        }

        internal RPC T(int pageIndex)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

        internal void V(int pageIndex, RPC page)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
        }

        internal RPC[] S(int rangeStart, int rangeEnd)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, NoRules);
            return null;
        }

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
            if (formatter != null)
            {
                formatter.Dispose();
                formatter = null;
            }
        }
    }
}
