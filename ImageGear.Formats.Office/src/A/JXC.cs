// Written from its callers (part 186): no file of the part holds this enum. It is the kind of one side of
// the PowerPoint build's paragraph spacing (WUC.Side): A is a new side's, B a spacing in points and D one in
// a percentage of a line, as VQC sets them from a drawing paragraph, and WUC, the port of the Word build's
// ROC, sets B for points, C for lines and D for automatic spacing as ROC does with its kinds (TSC). The
// values are new: only their uniqueness matters, and A is 0 because a new side starts with it.
namespace A
{
    internal enum JXC
    {
        A = 0,
        B = 1,
        C = 2,
        D = 3,
    }
}
