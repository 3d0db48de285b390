// The TWAIN module is the only caller of these helpers.
using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("ImageGear.TWAIN")]
