/*
 * WPF text characters that also carry the ZRC run they were built from.
 */
using System.Windows.Media.TextFormatting;

namespace Drarivan.PresentationsKnowledge
{
    internal class RQC : TextCharacters
    {
        #region Constructors

        public RQC(string inString, int startIndex, int length, TextRunProperties properties, ZRC run) :
            base(inString, startIndex, length, properties)
        {
            Run = run;
        }

        #endregion Constructors

        #region Properties

        /// <summary>
        /// Set once by the constructor; the private setter keeps it fixed afterwards.
        /// </summary>
        public ZRC Run
        {
            get { return m_run; }
            private set { m_run = value; }
        }

        #endregion Properties

        #region Fields

        private ZRC m_run;

        #endregion Fields
    }
}
