// Written for the build: the WPF annotation controls (220) name the WinForms annotator's internal measurement units
// (074's MeasurementUnit and MeasurementUnitConverter), which are built once, here.
using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("ImageGear.ART.Windows.Controls")]
[assembly: InternalsVisibleTo("ImageGear.ArtWpf.Tests")]
