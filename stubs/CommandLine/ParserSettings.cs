// Stand-in for CommandLine.ParserSettings of Command Line Parser Library 1.9 (only what the installer sets).
using System.IO;

namespace CommandLine
{
    public sealed class ParserSettings
    {
        /// <summary>Where the usage text goes when parsing fails; null writes nothing.</summary>
        public TextWriter HelpWriter { get; set; }

        /// <summary>True lets switches that no option declares pass without failing the parse.</summary>
        public bool IgnoreUnknownArguments { get; set; }
    }
}
