/*
 * Rotation output modes. CLIP_IMAGE shares CLIP's value, so the two compare equal.
 */
namespace ImageGear.Processing;

public enum ImGearRotationModes
{
	CLIP,
	EXPAND,
	CLIP_IMAGE = CLIP
}
