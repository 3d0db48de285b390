/*
 * Turns a Wordprocessing conditional format style into twelve booleans. When the Val string is
 * present, each character sets the flag at the same position, and the separate attributes are
 * ignored. Otherwise each attribute that is present sets its own flag. N through Y read flags 0
 * through 11 in the order of the index constants.
 */
using DocumentFormat.OpenXml.Wordprocessing;
using System;

namespace A
{
    internal class UYC
    {
        /// <summary>
        /// The index layout matches the character positions in the Val string and the order of the
        /// property getters.
        /// </summary>
        private const int FirstRowIndex = 0;
        private const int LastRowIndex = 1;
        private const int FirstColumnIndex = 2;
        private const int LastColumnIndex = 3;
        private const int OddVerticalBandIndex = 4;
        private const int EvenVerticalBandIndex = 5;
        private const int OddHorizontalBandIndex = 6;
        private const int EvenHorizontalBandIndex = 7;
        private const int FirstRowLastColumnIndex = 8;
        private const int FirstRowFirstColumnIndex = 9;
        private const int LastRowLastColumnIndex = 10;
        private const int LastRowFirstColumnIndex = 11;
        private bool[] flags;
        public UYC(DocumentFormat.OpenXml.Wordprocessing.ConditionalFormatStyle style)
        {
            // All flags start false. The style argument is dereferenced at once, so it must not be
            // null.
            flags = new bool[12];

            if (style.Val != null)
            {
                // Only the character '1' gives true. A longer string is cut at twelve characters,
                // and a shorter one leaves the remaining flags false. For example, "101" sets
                // flags 0 and 2 and clears every other flag.
                for (int count = System.Math.Min(flags.Length, style.Val.Value.Length), index = 0; index < count; index++)
                {
                    flags[index] = style.Val.Value[index] == '1';
                }

                // When Val is present, any separate attributes that are also present are not read.
                return;
            }

            // An absent attribute leaves its flag false.
            if (style.FirstRow != null)
            {
                flags[0] = style.FirstRow.Value;
            }
            if (style.LastRow != null)
            {
                flags[1] = style.LastRow.Value;
            }
            if (style.FirstColumn != null)
            {
                flags[2] = style.FirstColumn.Value;
            }
            if (style.LastColumn != null)
            {
                flags[3] = style.LastColumn.Value;
            }
            if (style.OddVerticalBand != null)
            {
                flags[4] = style.OddVerticalBand.Value;
            }
            if (style.EvenVerticalBand != null)
            {
                flags[5] = style.EvenVerticalBand.Value;
            }
            if (style.OddHorizontalBand != null)
            {
                flags[6] = style.OddHorizontalBand.Value;
            }
            if (style.EvenHorizontalBand != null)
            {
                flags[7] = style.EvenHorizontalBand.Value;
            }
            if (style.FirstRowLastColumn != null)
            {
                flags[8] = style.FirstRowLastColumn.Value;
            }
            if (style.FirstRowFirstColumn != null)
            {
                flags[9] = style.FirstRowFirstColumn.Value;
            }
            if (style.LastRowLastColumn != null)
            {
                flags[LastRowLastColumnIndex] = style.LastRowLastColumn.Value;
            }
            if (style.LastRowFirstColumn != null)
            {
                flags[LastRowFirstColumnIndex] = style.LastRowFirstColumn.Value;
            }
        }
        /// <summary>
        /// N reads index 0 (first row). The getters that follow read 1 through 11 in the same order
        /// as the constants.
        /// </summary>
        public bool N
        {
            get
            {
                return flags[0];
            }
        }
        public bool O
        {
            get
            {
                return flags[1];
            }
        }
        public bool P
        {
            get
            {
                return flags[2];
            }
        }
        public bool Q
        {
            get
            {
                return flags[3];
            }
        }
        public bool R
        {
            get
            {
                return flags[4];
            }
        }
        public bool S
        {
            get
            {
                return flags[5];
            }
        }
        public bool T
        {
            get
            {
                return flags[6];
            }
        }
        public bool U
        {
            get
            {
                return flags[7];
            }
        }
        public bool V
        {
            get
            {
                return flags[8];
            }
        }
        public bool W
        {
            get
            {
                return flags[9];
            }
        }
        public bool X
        {
            get
            {
                return flags[LastRowLastColumnIndex];
            }
        }
        public bool Y
        {
            get
            {
                return flags[LastRowFirstColumnIndex];
            }
        }
    }
}
