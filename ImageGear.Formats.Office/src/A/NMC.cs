// Written from its callers (part 186): no file of the part holds these interfaces. A piece of content
// that hands the text layout its WPF TextRun, in the spreadsheet build (NMC: OMC and DRC; a cell's text,
// GOC, asks its first piece) and in the presentation build (VNC: VUC and the run elements). WMC is the
// same in the Word build.
using System.Windows.Media.TextFormatting;

namespace A
{
    internal interface NMC
    {
        TextRun FD(ZWC context);
    }

    internal interface VNC
    {
        TextRun CreateTextRun(UVC readerState);
    }
}
