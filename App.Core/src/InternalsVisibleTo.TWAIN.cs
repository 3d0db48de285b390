// The TWAIN module (ImageGear.TWAIN) decodes the G3/G4 blocks of its memory transfers with this part's CCITT decoder
// (its ImageGear.TWAIN.Util.Group4Process).
using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("ImageGear.TWAIN.Util")]
[assembly: InternalsVisibleTo("ImageGear.TWAIN")]
