// Written for the build from its callers (ImGearLine, ImGearLineTo, LMD): a point of a path.
namespace SharpVectors.Dom.Svg
{
    internal struct SvgPointF
    {
        private readonly double x;
        private readonly double y;

        public SvgPointF(double x, double y)
        {
            this.x = x;
            this.y = y;
        }

        public double X { get { return this.x; } }

        public double Y { get { return this.y; } }
    }
}
