using System;

namespace Dalsatec.QuestionWeb
{
	/// <summary>
	/// Summary description for TOCItem.
	/// </summary>
    [Serializable]
    public class TOCItem
	{
		public TOCItem()
		{
		}

        /// <summary>
        /// Gets the outline level.
        /// </summary>
        /// <value>The outline level.</value>
        public int OutlineLevel
		{
			// The level comes from the engine as given and is not range-checked here.
			get { return m_outlineLevel; }

		}

        /// <summary>
        /// Gets the name of the screening.
        /// </summary>
        /// <value>The name of the screening.</value>
        public string ScreeningName
		{
			get { return m_screeningName; }
		}

        /// <summary>
        /// Gets the text.
        /// </summary>
        /// <value>The text.</value>
        public string Text
		{
			get { return m_text; }
		}

        private string m_text = "";
        private int    m_outlineLevel = 0;
        private string m_screeningName = "";

        /// <summary>
        /// Sets the outline level.
        /// </summary>
        /// <param name="level">The level.</param>
        internal void SetOutlineLevel(int level)
        {
            m_outlineLevel = level;
        }

        /// <summary>
        /// Sets the name of the screening.
        /// </summary>
        /// <param name="screeningName">Name of the screening.</param>
        internal void SetScreeningName(string screeningName)
        {
            m_screeningName = screeningName;
        }

        /// <summary>
        /// Sets the text.
        /// </summary>
        /// <param name="text">The text.</param>
        internal void SetText(string text)
        {
            m_text = text;
        }
        
    }
}
