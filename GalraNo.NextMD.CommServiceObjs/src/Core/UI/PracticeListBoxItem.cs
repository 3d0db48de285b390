using System.Collections.Generic;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.Core.UI
{
    /// <summary>
    /// Practice to be displayed in the list box
    /// </summary>
    class PracticeListBoxItem
    {
        public GaldaRelPractice Practice;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="p">
        /// Practice
        /// </param>
        public PracticeListBoxItem(GaldaRelPractice p)
        {
            Practice = p;
        }

        /// <summary>
        /// List box uses this to display the item
        /// </summary>
        /// <returns>
        /// Practice name
        /// </returns>
        public override string ToString()
        {
            // The CheckedListBox shows the text from ToString, so this is the label the user sees.
            return Practice.Name ;
        }
    }
}
