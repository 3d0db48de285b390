// Lets the test project (tests/ImageGear.ArtWpf.Tests) reach the annotator's internal classes.
using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("ImageGear.ArtWpf.Tests")]
