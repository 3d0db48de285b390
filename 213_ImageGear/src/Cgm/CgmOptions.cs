using FormatOptions = Codecs.FormatOptions;
using Dwf;

namespace Cgm
{
    internal class CgmOptions : FormatOptions
    {
        public CgmOptions()
        {
        }
    }

}
