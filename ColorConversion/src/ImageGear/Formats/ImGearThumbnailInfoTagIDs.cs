/*
 * Thumbnail information tag IDs. FORMAT has its own fixed value, while the other IDs count up from
 * zero.
 */
namespace ImageGear.Formats;

public enum ImGearThumbnailInfoTagIDs
{
	FORMAT = 0x0463,
	IMG_FORMAT = 0,
	WIDTH = 1,
	HEIGHT = 2,
	WIDTHBYTES = 3,
	SIZE_TOTAL = 4,
	SIZE_COMPRESSED = 5,
	BITS_PER_PIXEL = 6,
	PLANES = 7,
	OFFSET = 8
}
