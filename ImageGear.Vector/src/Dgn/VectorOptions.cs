using FormatOptions = Codecs.FormatOptions;
using Dwf;

namespace Dgn
{
    internal class VectorOptions : FormatOptions
    {
        // Width and height of the load (047's copy of the format, ImGearFormatDGN, registers
        // 512 and 0 as their defaults).
        internal int a = 512;
        internal int b;

        public VectorOptions()
        {
        }
    }

}
