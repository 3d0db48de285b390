/*
 * Maps one input pixel to a returned output pixel.
 */
using ImageGear.Core;

namespace ImageGear.Processing;

public interface IImGearPixelProcessor
{
	ImGearPixel ProcessPixel(ImGearPixel pixel);
}
