using System.Runtime.CompilerServices;

// The format and processing parts of the library build as their own assemblies on this core.
[assembly: InternalsVisibleTo("App.Core")]
[assembly: InternalsVisibleTo("App.Imaging")]
