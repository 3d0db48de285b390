/*
 * A WPF TextCharacters run that also carries a KSC run, which is set once at construction and read
 * through Run. The text, offset, length and properties go unchanged to the base class.
 */
using System.Windows.Media.TextFormatting;

namespace A
{
    // Characters with our run
    internal class PYC : System.Windows.Media.TextFormatting.TextCharacters
    {
        private KSC run;
        public PYC(string text, int offset, int length, System.Windows.Media.TextFormatting.TextRunProperties properties, KSC run)
            : base(text, offset, length, properties)
        {
            Run = run;
        }
        public KSC Run
        {
            get
            {
                return run;
            }
            private set
            {
                run = value;
            }
        }
    }
}
