using System;
using System.Windows;
using System.Windows.Media.Animation;
using DuckE = DocumentFormat.OpenXml.Wordprocessing;


namespace A
{
    /// <summary>
    /// Represents paragraph border's properties.
    /// </summary>
    internal class ParagraphBorders : ICloneable
    {
        #region Constructors

        /// <summary>
        /// Prevents a default instance of the <see cref="ParagraphBorders"/> class from being created.
        /// </summary>
        private ParagraphBorders()
        {
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Gets or sets the left border.
        /// </summary>
        /// <value>The left border.</value>
        public CSC Left
        {
            get;
            private set;
        }

        /// <summary>
        /// Gets or sets the top border.
        /// </summary>
        /// <value>The top border.</value>
        public CSC Top
        {
            get;
            private set;
        }

        /// <summary>
        /// Gets or sets the right border.
        /// </summary>
        /// <value>The right border.</value>
        public CSC Right
        {
            get;
            private set;
        }

        /// <summary>
        /// Gets or sets the bottom border.
        /// </summary>
        /// <value>The bottom border.</value>
        public CSC Bottom
        {
            get;
            private set;
        }

        /// <summary>
        /// Gets or sets the horizontal border in table.
        /// </summary>
        /// <value>The horizontal border in table.</value>
        public CSC InsideH
        {
            get;
            private set;
        }

        /// <summary>
        /// Gets or sets the vertical border in table.
        /// </summary>
        /// <value>The vertical border in table.</value>
        public CSC InsideV
        {
            get;
            private set;
        }

        #endregion

        #region Public Static Methods

        /// <summary>
        /// Set the table borders to table properties style.
        /// </summary>
        /// <param name="tableBorders">The table borders.</param>
        /// <param name="style">The table properties style.</param>
        /// <param name="direction">The table flow direction.</param>
        /// <param name="converter">Border converter.</param>
        public static void ApplyTableBorders(DuckE.TableBorders tableBorders, NVC style, FlowDirection direction, ONC converter)
        {
            ParagraphBorders m = new ParagraphBorders();

            // Absent borders stay null, so a side missing from the document leaves that side unset
            // rather than cleared.
            if (tableBorders.LeftBorder != null)
            {
                m.Left = CSC.O(tableBorders.LeftBorder, converter);
            }

            if (tableBorders.TopBorder != null)
            {
                m.Top = CSC.O(tableBorders.TopBorder, converter);
            }

            if (tableBorders.RightBorder != null)
            {
                m.Right = CSC.O(tableBorders.RightBorder, converter);
            }

            if (tableBorders.BottomBorder != null)
            {
                m.Bottom = CSC.O(tableBorders.BottomBorder, converter);
            }

            if (tableBorders.InsideHorizontalBorder != null)
            {
                m.InsideH = CSC.O(tableBorders.InsideHorizontalBorder, converter);
            }

            if (tableBorders.InsideVerticalBorder != null)
            {
                m.InsideV = CSC.O(tableBorders.InsideVerticalBorder, converter);
            }

            // Start and End are applied after Left and Right, so they take precedence; in
            // left-to-right flow Start maps to Left and End to Right, and in right-to-left flow
            // the sides are swapped.
            if (tableBorders.StartBorder != null)
            {
                if (direction == FlowDirection.LeftToRight)
                {
                    m.Left = CSC.O(tableBorders.StartBorder, converter);
                }
                else
                {
                    m.Right = CSC.O(tableBorders.StartBorder, converter);
                }
            }

            // For example, with a right-to-left direction and both Right and End present, the End
            // border ends up on the Left and Start, if present, on the Right.
            if (tableBorders.EndBorder != null)
            {
                if (direction == FlowDirection.LeftToRight)
                {
                    m.Right = CSC.O(tableBorders.EndBorder, converter);
                }
                else
                {
                    m.Left = CSC.O(tableBorders.EndBorder, converter);
                }
            }

            // If the style already has a borders setter, its value is replaced through Resolve
            // instead of adding a second setter for the same property.
            RSC setter = style.X(UMC.R);
            if (setter == null)
            {
                style.Setters.Add(RSC.F(UMC.R, m));
            }
            else
            {
                setter.Value = Resolve(setter, RSC.F(UMC.R, m)).Value;
            }
        }

        /// <summary>
        /// Resolves two Setter instances containing table borders.
        /// </summary>
        /// <param name="Setter1">The Setter1.</param>
        /// <param name="Setter2">The Setter2.</param>
        /// <returns>Setter to be used.</returns>
        public static RSC Resolve(RSC Setter1, RSC Setter2)
        {
            ParagraphBorders tb1 = Setter1.Value as ParagraphBorders;
            if (tb1 == null)
            {
                // When the existing value is not a ParagraphBorders, the new setter wins outright.
                return Setter2.G();
            }

            ParagraphBorders tb2 = Setter2.Value as ParagraphBorders;
            if (tb2 == null)
            {
                return Setter1.G();
            }
            // When both hold borders, the second replaces the first entirely; sides are not
            // merged, so a side absent from the second is lost.
            return RSC.F(UMC.R, tb2.Clone());
        }

        /// <summary>
        /// Creates a clone of this instance.
        /// </summary>
        /// <returns>Clone of this instance</returns>
        public ParagraphBorders Clone()
        {
            // Shallow copy: the border objects themselves are shared with this instance.
            ParagraphBorders m = new ParagraphBorders();
            m.Left = Left;
            m.Top = Top;
            m.Right = Right;
            m.Bottom = Bottom;
            m.InsideH = InsideH;
            m.InsideV = InsideV;
            return m;
        }

        #endregion

        #region ICloneable Members

        /// <summary>
        /// Creates a new object that is a copy of the current instance.
        /// </summary>
        /// <returns>
        /// A new object that is a copy of this instance.
        /// </returns>
        object ICloneable.Clone()
        {
            return Clone();
        }

        #endregion
    }
}
