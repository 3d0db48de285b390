using System.Runtime.CompilerServices;

// The JPEG 2000 entry (ImGearJPEG2K, built in part 254's project ImageGear.Formats.JPEG2K) creates
// the formats of this module.
[assembly: InternalsVisibleTo("ImageGear.Formats.JPEG2K")]
