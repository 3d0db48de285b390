// Written from its callers (part 186): no file of the part holds this class. It is a PowerPoint list
// level's number format (JQC.F, stored in a style under JQC.B, with one shared default made with new ZTC()).
// Its members are read only where numbers are written out, which is not in the files.
namespace A
{
    internal class ZTC
    {
    }
}
