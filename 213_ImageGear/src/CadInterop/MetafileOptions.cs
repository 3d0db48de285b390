using FormatOptions = Codecs.FormatOptions;
using Dwf;

namespace CadInterop
{
    internal class MetafileOptions : FormatOptions
    {
        public MetafileOptions()
        {
        }
    }

}
