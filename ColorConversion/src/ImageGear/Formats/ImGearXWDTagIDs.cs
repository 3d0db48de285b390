/*
 * Tag IDs for XWD image fields. FORMAT has a fixed value, while the field IDs are numbered 1 to 25
 * explicitly. Those numbers overlap the thumbnail tag IDs, so they are distinct only within XWD.
 */
namespace ImageGear.Formats;

public enum ImGearXWDTagIDs
{
	FORMAT = 0x0029,
	HEADER_SIZE = 1,
	FILE_VERSION = 2,
	X11_PIXMAP_FORMAT = 3,
	X11_PIXMAP_DEPTH = 4,
	X11_PIXMAP_WIDTH = 5,
	X11_PIXMAP_HEIGHT = 6,
	X11_X_OFFSET = 7,
	X11_BYTE_ORDER = 8,
	X11_BITMAP_UNIT = 9,
	X11_BITMAP_BIT_ORDER = 10,
	X11_BITMAP_PAD = 11,
	X11_BITS_PER_PIXEL = 12,
	X11_BYTES_PER_LINE = 13,
	X11_VISUAL_CLASS = 14,
	X11_RED_MASK = 15,
	X11_GREEN_MASK = 16,
	X11_BLUE_MASK = 17,
	X11_BITS_PER_RGB = 18,
	X11_NUMBER_OF_COLORS = 19,
	X11_COLOR_MAP_ENTRIES = 20,
	X11_WINDOW_WIDTH = 21,
	X11_WINDOW_HEIGHT = 22,
	X11_WINDOW_X = 23,
	X11_WINDOW_Y = 24,
	X11_WINDOW_BORDER_WIDTH = 25
}
