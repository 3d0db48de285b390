// Written from its callers (part 186): no file of the part holds this class. It is what a vector page of
// the other library version handed out under the name SB; the Office pages only pass it on and no caller
// reads a member of it, so the files do not say what it holds.
namespace A
{
    internal class WO
    {
    }
}
