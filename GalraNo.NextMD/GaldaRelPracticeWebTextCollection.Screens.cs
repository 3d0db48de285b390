using System;

namespace GalraNo.GaldaRel.Practice
{
    // The look-ups the practice screen makes in a practice's web texts.
    public partial class GaldaRelPracticeWebTextCollection
    {
        /// <summary>The text of a kind; null where the practice has none.</summary>
        public GaldaRelPracticeWebText GetByItemID(GaldaRelPracticeWebTextItems item)
        {
            return Find(t => t.TextItem == item);
        }

        public bool DoesItemIdExist(GaldaRelPracticeWebTextItems item)
        {
            return GetByItemID(item) != null;
        }

        /// <summary>Adds an empty text of every kind the practice has none of.</summary>
        public void LoadDefaults(string nxPracticeId)
        {
            foreach (GaldaRelPracticeWebTextItems item in Enum.GetValues(typeof(GaldaRelPracticeWebTextItems)))
            {
                if (DoesItemIdExist(item))
                    continue;
                GaldaRelPracticeWebText text = new GaldaRelPracticeWebText();
                text.NxPracticeId = nxPracticeId;
                text.TextItem = item;
                Add(text);
            }
        }
    }
}
