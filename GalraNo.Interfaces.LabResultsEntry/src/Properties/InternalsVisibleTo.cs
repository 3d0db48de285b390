using System.Runtime.CompilerServices;

// Globals and the screens' classes are internal: the start program (host/) and the tests reach them.
[assembly: InternalsVisibleTo("LabResultsEntryHost")]
// The Rosetta holding tank (146) sets the lab connection through Globals before FindOrder opens.
[assembly: InternalsVisibleTo("RosettaHoldingTank")]
[assembly: InternalsVisibleTo("GalraNo.Immunization.Tests")]
[assembly: InternalsVisibleTo("GalraNo.Interfaces.Jobs.Tests")]
