using System.Windows.Media.TextFormatting;

namespace A
{
    /// <summary>
    /// The text runs
    /// </summary>
    internal class DWC : TextCharacters
    {
        private GOC run;
        /// <summary>
        /// Keeps the source run so laid-out text can be traced back to the run it came from.
        /// </summary>
        public DWC(string text, int offset, int length, TextRunProperties properties, GOC sourceRun)
            : base(text, offset, length, properties)
        {
            Run = sourceRun;
        }

        /// <summary>
        /// Gets the run.
        /// </summary>
        /// <value>
        /// The run.
        /// </value>
        public GOC Run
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
