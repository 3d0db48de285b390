/*
 * Holds one user dictionary entry: the section it belongs to, its text and whether that text is a
 * regular expression. ImGearRecUserDictionary sends these three values to the engine when adding
 * or deleting an item and builds new instances when listing a section.
 */
namespace ImageGear.Recognition
{
    public sealed class ImGearRecUDItem
    {
        #region fields

        private string m_ItemText;
        private string m_SectionName;
        private bool m_RegExp;

        #endregion fields

        #region properties

        public string ItemText
        {
            get
            {
                return this.m_ItemText;
            }
            set
            {
                this.m_ItemText = value;
            }
        }

        public string SectionName
        {
            get
            {
                return this.m_SectionName;
            }
            set
            {
                this.m_SectionName = value;
            }
        }

        /// <summary>
        /// Sent to the engine as 1 for true and 0 for false.
        /// </summary>
        public bool IsRegExp
        {
            get
            {
                return this.m_RegExp;
            }
            set
            {
                this.m_RegExp = value;
            }
        }

        #endregion properties

        #region constructors

        /// <summary>
        /// This constructor leaves IsRegExp at its default of false; neither constructor checks for
        /// null values.
        /// </summary>
        public ImGearRecUDItem(string sectionName, string itemText)
        {
            SectionName = sectionName;
            ItemText = itemText;
        }

        public ImGearRecUDItem(string sectionName, string itemText, bool isRegularExpression)
        {
            SectionName = sectionName;
            ItemText = itemText;
            IsRegExp = isRegularExpression;
        }

        #endregion constructors
    }
}
