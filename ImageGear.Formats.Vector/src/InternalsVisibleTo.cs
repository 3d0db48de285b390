using System.Runtime.CompilerServices;

// The SVG reader's classes are internal; the annotation and SVG tests read them directly.
[assembly: InternalsVisibleTo("ImageGear.Annotations.Tests")]
// The Office rendering add-on (part 186) lays its pages out as this reader's SVG documents.
[assembly: InternalsVisibleTo("ImageGear.Formats.Office")]
