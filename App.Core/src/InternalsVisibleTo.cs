using System.Runtime.CompilerServices;

// The metadata accessors (parts 073/234) find and attach the EXIF, IPTC and XMP trees through the codecs here.
[assembly: InternalsVisibleTo("ImageGear.Formats.XMP")]
