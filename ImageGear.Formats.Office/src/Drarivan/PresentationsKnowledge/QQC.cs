/*
 * A WPF TextSource that feeds the text formatter one run at a time. Each run request is passed to
 * the current NNC together with the owning ONC, so CurrentRun has to be set before formatting
 * starts.
 */
using System;
using System.Globalization;
using System.Windows.Media.TextFormatting;

namespace Drarivan.PresentationsKnowledge
{
    internal class QQC : TextSource
    {
        #region Constructors

        public QQC(ONC owner)
        {
            m_owner = owner;
        }

        #endregion Constructors

        #region Methods

        /// <summary>
        /// Always reports an empty span of length 0, so the formatter sees no text before any
        /// index.
        /// </summary>
        public override TextSpan<CultureSpecificCharacterBufferRange> GetPrecedingText(int textSourceCharacterIndexLimit)
        {
            CultureSpecificCharacterBufferRange charRange = new CultureSpecificCharacterBufferRange(CultureInfo.CurrentCulture, new CharacterBufferRange());
            TextSpan<CultureSpecificCharacterBufferRange> textSpan = new TextSpan<CultureSpecificCharacterBufferRange>(0, charRange);
            return textSpan;
        }

        /// <summary>
        /// m_cur is null until CurrentRun is set; the run object decides what to return for each
        /// index.
        /// </summary>
        public override TextRun GetTextRun(int textSourceCharacterIndex)
        {
            return m_cur.BE(textSourceCharacterIndex, m_owner);
        }

        public override int GetTextEffectCharacterIndexFromTextSourceCharacterIndex(int textSourceCharacterIndex)
        {
            throw new NotImplementedException(JZC.B(4288));
        }

        #endregion Methods

        #region Properties

        public NNC CurrentRun
        {
            set { m_cur = value; }
        }

        #endregion Properties

        #region Fields

        private NNC m_cur;
        private ONC m_owner;

        #endregion Fields
    }
}
