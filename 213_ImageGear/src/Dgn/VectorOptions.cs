using FormatOptions = Codecs.FormatOptions;
using Dwf;

namespace Dgn
{
    internal class VectorOptions : FormatOptions
    {
        public VectorOptions()
        {
        }
    }

}
