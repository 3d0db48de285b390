using FormatOptions = Codecs.FormatOptions;
using Dwf;

namespace CadInterop
{
    internal class MetafileOptions : FormatOptions
    {
        // The CAD read settings in the order that CAD_read_dotnet takes them (047's copy,
        // ImGearCADOptions: colour space, output, auto-detect, flags, DWG version; c is the
        // library name that a conversion error names).
        internal int a;
        internal string mb = "";
        internal bool lz;
        internal int ma;
        internal string mc = "";
        internal string c;

        public MetafileOptions()
        {
        }
    }

}
