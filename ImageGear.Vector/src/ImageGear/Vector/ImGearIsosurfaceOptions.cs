// Written for the build from its caller (ImGear3DVisualization.GenerateIsosurface): the options of the
// isosurface generation, with the members that it reads.
namespace ImageGear.Vector
{
    /// <summary>
    /// Options of the isosurface generated from a stack of image slices.
    /// </summary>
    public class ImGearIsosurfaceOptions
    {
        public double IsoValue;
        public int LowExcluRange;
        public int HighExcluRange;
        public bool IsDoNorms;
        public bool IsFlipNorms;
        public bool IsAddCoverSlices;
        public bool IsLimitDepth;
        public int SurfaceDepth;
        public bool IsDecimateY;
        public int YDecimFactor;
        public bool IsDecimateZ;
        public int ZDecimFactor;
    }
}
