/*
 * Pairs a Wordprocessing numbering instance with its abstract numbering and a current level index.
 * Level searches the abstract numbering for the Level whose index equals CurrentLevelIndex, and
 * OverrideLevel searches the instance's LevelOverride children the same way. Both return null when
 * nothing matches, including while CurrentLevelIndex is still -1. OverrideList makes a copy that
 * has a level set and records the smallest level index. GetFinalList picks one of two lists, and
 * SplitIndentationFromList can drop a list's FirstLine depending on the paragraph's own
 * properties.
 */
namespace Drarivan.ImageGearFormatsOfficeSdk
{
    internal class UWC
    {
        /// <summary>
        /// Both references are shared, not copied, by every UWC that OverrideList creates from this
        /// one.
        /// </summary>
        private DocumentFormat.OpenXml.Wordprocessing.NumberingInstance numberingInstance;
        private DocumentFormat.OpenXml.Wordprocessing.AbstractNum abstractNumbering;

        /// <summary>
        /// Set to -1 by the constructor and changed only by OverrideList on a new instance.
        /// </summary>
        private int currentLevelIndex;

        /// <summary>
        /// Smallest LevelIndex in the abstract numbering, or int.MaxValue when no Level has one. It
        /// is 0 until OverrideList sets it.
        /// </summary>
        private int firstLevelIndex;

        public UWC(DocumentFormat.OpenXml.Wordprocessing.NumberingInstance numInstance,
                                        DocumentFormat.OpenXml.Wordprocessing.AbstractNum abstractNum)
        {
            numberingInstance = numInstance;
            abstractNumbering = abstractNum;
            CurrentLevelIndex = -1;
            FirstLevelIndex = 0;
        }

        public int CurrentLevelIndex
        {
            get
            {
                return currentLevelIndex;
            }

            private set
            {
                currentLevelIndex = value;
            }
        }

        public int FirstLevelIndex
        {
            get
            {
                return firstLevelIndex;
            }

            private set
            {
                firstLevelIndex = value;
            }
        }

        /// <summary>
        /// Get the id corresponding to NumInstance.
        /// </summary>
        public int NumID
        {
            get
            {
                return numberingInstance.NumberID.Value;
            }
        }

        /// <summary>
        /// Get the level for this instance.
        /// </summary>
        public DocumentFormat.OpenXml.Wordprocessing.Level Level
        {
            get
            {
                // The first match wins, so a later Level with the same index is never returned.
                foreach (DocumentFormat.OpenXml.OpenXmlElement element in abstractNumbering.Elements())
                {
                    if (element is DocumentFormat.OpenXml.Wordprocessing.Level)
                    {
                        DocumentFormat.OpenXml.Wordprocessing.Level lvl = element
                                    as DocumentFormat.OpenXml.Wordprocessing.Level;

                        if (lvl.LevelIndex != null && lvl.LevelIndex.HasValue)
                        {
                            if (lvl.LevelIndex.Value == CurrentLevelIndex)
                            {
                                return lvl;
                            }
                        }
                    }
                }

                return null;
            }
        }

        public DocumentFormat.OpenXml.Wordprocessing.Level OverrideLevel
        {
            get
            {
                // Iterates the instance's direct children. A matching override returns its Level,
                // which can itself be null.
                foreach (DocumentFormat.OpenXml.OpenXmlElement element in numberingInstance)
                {
                    if (element is DocumentFormat.OpenXml.Wordprocessing.LevelOverride)
                    {
                        DocumentFormat.OpenXml.Wordprocessing.LevelOverride lvlOverride = element
                                    as DocumentFormat.OpenXml.Wordprocessing.LevelOverride;

                        if (lvlOverride.LevelIndex != null)
                        {
                            if (lvlOverride.LevelIndex.Value == CurrentLevelIndex)
                            {
                                return lvlOverride.Level;
                            }
                        }
                    }
                }

                return null;
            }
        }

        /// <summary>
        /// When either side is null the other is returned, and two nulls give null. Lists on
        /// different AbstractNumberId values resolve to right. On the same abstract list, right
        /// wins only when its CurrentLevelIndex is greater: left 0 and right 1 give right, while 1
        /// and 1 give left.
        /// </summary>
        public static UWC GetFinalList(UWC left, UWC right)
        {
            if (left == null)
            {
                return right;
            }
            else if (right == null)
            {
                return left;
            }

            /// if they both do not have same abstract list inherited then
            /// return the right num.
            if (left.abstractNumbering.AbstractNumberId.Value != right.abstractNumbering.AbstractNumberId.Value)
            {
                return right;
            }
            //
            // if they have the same inherited abstract list and current level is 
            // less for right list then it takes the precedence
            //
            if (right.CurrentLevelIndex <= left.CurrentLevelIndex)
            {
                return left;
            }

            return right;
        }

        /// <summary>
        /// Implements the CLists definition splitting the indentation between the
        /// run and para portions of the indentation list.
        /// </summary>
        /// <param name="listParaProps">The paragraph format list props for the current list.</param>
        /// <param name="paraProps">The current paragraph para format list props (paraProps overwrites listParaProps).</param>
        public static void SplitIndentationFromList(
            VQC listParaProps,
            VQC paraProps)
        {
            // Does nothing unless both property sets are given.
            if (listParaProps == null || paraProps == null)
            {
                return;
            }

            // The list's FirstLine is cleared only when all of these hold: the list indentation
            // from Y(YPC.HB) has a negative FirstLine, the paragraph's entry for the same key
            // exists without a FirstLine, and the paragraph's Y(JQC.B) entry has a non-zero
            // Offset. Example: list FirstLine -360, paragraph indentation without FirstLine and
            // Offset 12 clears it; with Offset 0 it is kept.
            TVC listParaIndent = listParaProps.Y(YPC.HB);
            if (listParaIndent != null)
            {
                AOC listInd = listParaIndent.Value as AOC;
                //if the first line attribute is specified
                if (listInd.FirstLine != null)
                {
                    //if the hanging attribute is specified
                    if (listInd.FirstLine.Value < 0d)
                    {
                        TVC paraIndent =
                            paraProps.Y(YPC.HB);
                        if (paraIndent != null)
                        {
                            AOC ind = paraIndent.Value as AOC;
                            if (ind.FirstLine == null)
                            {
                                paraIndent = paraProps.Y(JQC.B);
                                if (paraIndent != null && ((ZTC)paraIndent.Value).Offset != 0.0d)
                                {
                                    // Only the list-side object changes; paraProps is read but
                                    // never modified.
                                    listInd.FirstLine = null;
                                }
                            }
                        }
                    }
                }
            }
        }

        public UWC OverrideList(int currIndex)
        {
            // The copy shares numberingInstance and abstractNumbering with this list; only the two
            // indexes differ.
            UWC finalList = new UWC(numberingInstance, abstractNumbering);

            // currIndex is stored as given, without checking it against the existing levels, so
            // Level can return null afterwards.
            finalList.CurrentLevelIndex = currIndex;
            int minLevelIndex = int.MaxValue;
            foreach (DocumentFormat.OpenXml.OpenXmlElement element in finalList.abstractNumbering.Elements())
            {
                if (element is DocumentFormat.OpenXml.Wordprocessing.Level)
                {
                    DocumentFormat.OpenXml.Wordprocessing.Level lvl = element
                                    as DocumentFormat.OpenXml.Wordprocessing.Level;
                    //
                    //find the minimum level.
                    //
                    if (lvl.LevelIndex != null)
                    {
                        if (lvl.LevelIndex.HasValue)
                        {
                            if (lvl.LevelIndex.Value < minLevelIndex)
                            {
                                minLevelIndex = lvl.LevelIndex.Value;
                            }
                        }
                    }
                }
            }
            // Example: levels with indexes 2, 0 and 5 give 0. Levels without a LevelIndex value
            // are ignored, and when none has one the value stays int.MaxValue.
            finalList.FirstLevelIndex = minLevelIndex;

            return finalList;
        }
    }
}
