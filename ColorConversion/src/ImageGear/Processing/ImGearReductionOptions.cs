// Written for the build from its callers (no declaration of it is in the repo).
namespace ImageGear.Processing
{
    /// <summary>
    /// The options of every colour reduction method; ColorReducer.Reduce reads the one its method names.
    /// </summary>
    public class ImGearReductionOptions
    {
        public ImGearBayerReductionOptions Bayer = new ImGearBayerReductionOptions();
        public ImGearBitonalReductionOptions Bitonal = new ImGearBitonalReductionOptions();
        public ImGearDiffuseReductionOptions Diffuse = new ImGearDiffuseReductionOptions();
        public ImGearHalftoneReductionOptions Halftone = new ImGearHalftoneReductionOptions();
        public ImGearMedianCutReductionOptions Median = new ImGearMedianCutReductionOptions();
        public ImGearOctreeReductionOptions Octree = new ImGearOctreeReductionOptions();
        public ImGearPopularityReductionOptions Popularity = new ImGearPopularityReductionOptions();
    }
}
