// Written from its callers (part 186): no file of the part holds this class. The direct run formatting
// that a style records apart from its setters: C is hidden text (w:vanish) and D all capitals (w:caps),
// each unset (null) until the run properties set it (ZRC). E merges a based-on style with its child as
// VQC merges the rest of a style: the child's value wins where it is set.
namespace A
{
    internal class ATC
    {
        public bool? C;
        public bool? D;

        public static ATC E(ATC parent, ATC child)
        {
            ATC result = new ATC();
            result.C = (child != null && child.C.HasValue) ? child.C : (parent != null ? parent.C : null);
            result.D = (child != null && child.D.HasValue) ? child.D : (parent != null ? parent.D : null);
            return result;
        }
    }
}
