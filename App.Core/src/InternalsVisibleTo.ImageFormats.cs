using System.Runtime.CompilerServices;

// Part 023's PSD codec uses this part's image-resource, deflate, JPEG, XMP and TIFF extra-channel helpers.
[assembly: InternalsVisibleTo("ImageFormats")]
