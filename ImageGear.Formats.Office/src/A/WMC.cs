// Written from its callers (part 186): no file of the part holds this interface. A piece of a run's
// content that hands the text layout its WPF TextRun (XMC's inlines and BPC, the run's text piece);
// ZRC asks the first piece of its content for it.
using System.Windows.Media.TextFormatting;

namespace A
{
    internal interface WMC
    {
        TextRun BE(ONC options);
    }
}
