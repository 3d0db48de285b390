// Written from its callers (part 186): no file of the part holds this class. The measurements that a
// caller asks the paragraph formatter for (FXC.I for Word, NTC.MinMaxText for a spreadsheet cell): each
// field the caller sets to a value (0) is filled in, and a field left null is not measured. ROC and DXRC
// ask for the first line's height only. The spreadsheet build named the same class PSC; its callers use
// this one.
namespace A
{
    internal class KRC
    {
        public double? MinWidth { get; set; }

        public double? MaxWidth { get; set; }

        public double? MaxLineHeight { get; set; }

        public double? FirstLineHeight { get; set; }

        public double? LastLineHeight { get; set; }
    }
}
