using System.Runtime.CompilerServices;

// Part 254's JPEG 2000 writer uses the XMP codec here (its Grades.UWB helper).
[assembly: InternalsVisibleTo("ImageGear.Formats.JPEG2K")]
