using System.Runtime.CompilerServices;

// The format and processing parts of the library build as their own assemblies on this core.
[assembly: InternalsVisibleTo("App.Core")]
[assembly: InternalsVisibleTo("App.Imaging")]
// The TWAIN module (parts 189/182) and its helpers read pages through the core's streams and fax decoder.
[assembly: InternalsVisibleTo("ImageGear.TWAIN")]
[assembly: InternalsVisibleTo("ImageGear.TWAIN.Util")]
