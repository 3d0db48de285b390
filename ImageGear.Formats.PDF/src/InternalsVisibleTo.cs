using System.Runtime.CompilerServices;

// The recognition (OCR) add-on (part 015) builds searchable PDF pages on this add-on's pages.
[assembly: InternalsVisibleTo("ImageGear.Recognition")]
