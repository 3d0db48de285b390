// Written for the build from its callers (SgiCodec.cs): the tags of the SGI header fields in the page's
// metadata tree. New values in the header's field order; only their uniqueness matters.
namespace ImageGear.Formats
{
	public enum ImGearSGITagIDs
	{
		TAG_MAGIC,
		TAG_RLE,
		TAG_BPP,
		TAG_DIM,
		TAG_XSIZE,
		TAG_YSIZE,
		TAG_ZSIZE,
		TAG_PIXMIN,
		TAG_PIXMAX,
		TAG_DUMMY,
		TAG_IMAGENAME,
		TAG_COLORMAP,
		TAG_PAD
	}
}
