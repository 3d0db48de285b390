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
