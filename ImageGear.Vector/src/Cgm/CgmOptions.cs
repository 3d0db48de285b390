using FormatOptions = Codecs.FormatOptions;
using Dwf;

namespace Cgm
{
    internal class CgmOptions : FormatOptions
    {
        // The width that the reader draws the picture to (CgmReader's nWidth); the format's control
        // parameters set it in the other half of the class, which the repository does not hold.
        internal int a;

        public CgmOptions()
        {
        }
    }

}
