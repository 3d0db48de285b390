// Written from its callers (part 186): no file of the part holds this class. The layout's box in page
// units: F is the left, G the top, H the width and I the height (SMC moves a box by adding to F and G and
// copies one box into another field by field). Callers test it against null, so it is a class.
namespace A
{
    internal class NPD
    {
        public double F;
        public double G;
        public double H;
        public double I;

        public NPD(double left, double top, double width, double height)
        {
            F = left;
            G = top;
            H = width;
            I = height;
        }
    }
}
