/*
 * Layer kinds: unknown, or holding an image.
 */
namespace ImageGear.Processing.Layers;

public enum ImGearLayerType
{
	Unknown,
	Image
}
