// Written from its callers (part 186): no file of the part holds this class. The current point of a path
// being built (PUC): C is x and D is y; the path sets both as each segment ends.
namespace A
{
    internal class THD
    {
        public double C;
        public double D;

        public THD(double x, double y)
        {
            C = x;
            D = y;
        }
    }
}
