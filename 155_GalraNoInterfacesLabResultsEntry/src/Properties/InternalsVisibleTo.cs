using System.Runtime.CompilerServices;

// Globals and the screens' classes are internal: the start program (host/) and the tests reach them.
[assembly: InternalsVisibleTo("LabResultsEntryHost")]
[assembly: InternalsVisibleTo("GalraNo.Immunization.Tests")]
[assembly: InternalsVisibleTo("GalraNo.Interfaces.Jobs.Tests")]
