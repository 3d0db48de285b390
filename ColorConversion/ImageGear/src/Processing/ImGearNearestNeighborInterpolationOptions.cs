/*
 * Interpolation options fixed to NEAREST_NEIGHBOR, with no settings beyond the base class.
 */
namespace ImageGear.Processing
{
    public class ImGearNearestNeighborInterpolationOptions : ImGearInterpolationOptions
    {
        public ImGearNearestNeighborInterpolationOptions() : base(ImGearInterpolations.NEAREST_NEIGHBOR)
        {
        }
    }
}
