// Written from its callers (part 186): no file of the part holds this class. It is the value a PowerPoint
// list level keeps under JQC.B (JQC.F, with one shared default made with new ZTC()): the level's special
// indentation, whose Offset the list indentation split (UWC.SplitIndentationFromList) reads: a paragraph
// with no first-line indent but a nonzero special offset keeps its own first line over the list's. A new
// one has no offset.
namespace A
{
    internal class ZTC
    {
        public double Offset { get; set; }
    }
}
