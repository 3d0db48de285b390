using System.Runtime.CompilerServices;

// The DICOM format add-on (part 093) draws waveforms on vector pages and hands the vector library
// its licence information, as the CAD formats here do.
[assembly: InternalsVisibleTo("ImageGear.Formats.DICOM")]
