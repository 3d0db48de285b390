using System.Runtime.CompilerServices;

// The format and processing parts of the library build as their own assemblies on this core.
[assembly: InternalsVisibleTo("App.Core")]
[assembly: InternalsVisibleTo("App.Imaging")]
// The TWAIN module (parts 189/182) and its helpers read pages through the core's streams and fax decoder.
[assembly: InternalsVisibleTo("ImageGear.TWAIN")]
[assembly: InternalsVisibleTo("ImageGear.TWAIN.Util")]
// The JPEG 2000 factory (254), the advanced format add-ons (215) and the vector formats (213).
[assembly: InternalsVisibleTo("ImageGear.Formats.JPEG2K")]
[assembly: InternalsVisibleTo("ImageGear.Formats.Advanced")]
[assembly: InternalsVisibleTo("ImageGear.Vector")]
// The JPEG 2000 interop (part 034) and the extra raster formats (part 023) are format modules on this core.
[assembly: InternalsVisibleTo("ImageGear.Jpeg2KInterop")]
[assembly: InternalsVisibleTo("ImageFormats")]
// The annotation (ART) module (parts 160/266).
[assembly: InternalsVisibleTo("ImageGear.ART")]
// The DICOM format add-on (part 093).
[assembly: InternalsVisibleTo("ImageGear.Formats.DICOM")]
// The Office rendering add-on (part 186).
[assembly: InternalsVisibleTo("ImageGear.Formats.Office")]
// The PDF format add-on (parts 065/127).
[assembly: InternalsVisibleTo("ImageGear.Formats.PDF")]
// The recognition (OCR) add-on (part 015).
[assembly: InternalsVisibleTo("ImageGear.Recognition")]
// The XMP, EXIF, IPTC and TIFF metadata accessors (parts 073/234).
[assembly: InternalsVisibleTo("ImageGear.Formats.XMP")]
