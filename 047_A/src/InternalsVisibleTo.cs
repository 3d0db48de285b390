using System.Runtime.CompilerServices;

// The SVG reader's classes are internal; the annotation and SVG tests read them directly.
[assembly: InternalsVisibleTo("ImageGear.Annotations.Tests")]
