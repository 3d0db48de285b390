// Written from their callers (part 186): no file of the part holds these enums. The kind of a paragraph's
// spacing before or after: A is the start value of a spacing (USC, ZOC) and the unset kind that the line
// layout (DXRC) tests as default(YOC); ROC sets B for a spacing in points (w:before/w:after), C for one in
// hundredths of a line (beforeLines/afterLines) and D for automatic spacing. TSC (used with USC) and YOC
// (used with ZOC) are the same kinds in the two copies of the spacing class. The values are new: only
// their uniqueness matters, and A is 0 because a new spacing starts with it.
namespace A
{
    internal enum TSC
    {
        A = 0,
        B = 1,
        C = 2,
        D = 3,
    }

    internal enum YOC
    {
        A = 0,
        B = 1,
        C = 2,
        D = 3,
    }
}
