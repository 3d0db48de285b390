/*
 * Works out the style of each cell in a DrawingML table. The static factory H builds an instance
 * and runs LoadProperties on the table properties. LoadProperties turns the boolean switches into
 * the options bit set, fills the partStyles map from a referenced or inline table style, and feeds
 * fill elements into FillStyle or Blip. I(column, row) then starts a new QNC and applies the
 * matching parts in a fixed order: whole table, column bands, row bands, first and last column and
 * row, then the four corners. Rows and columns are 1-based: the first column is 1 and the last is
 * columnCount.
 */
using DocumentFormat.OpenXml.Drawing;
using System.Collections.Generic;

namespace A
{
    // Helper class for tables
    internal class MYC
    {
        /// <summary>
        /// Holds one entry per table part. The capacity of 13 matches the thirteen keys that
        /// LoadStyle writes. An entry can be null when the style lacks that part, and ApplyPart
        /// skips it.
        /// </summary>
        private readonly IDictionary<LYC, DocumentFormat.OpenXml.Drawing.TablePartStyleType> partStyles = new Dictionary<LYC, DocumentFormat.OpenXml.Drawing.TablePartStyleType>(13);
        private readonly JYC context;
        private readonly int columnCount;
        private readonly int rowCount;
        /// <summary>
        /// Bit set filled only by LoadProperties. It stays zero when properties is null, so J is
        /// then false for any nonzero mask.
        /// </summary>
        private KYC options;
        private ElementFill fillStyle;
        private BlipFill blip;
        protected MYC(JYC context, int columnCount, int rowCount)
        {
            this.context = context;
            this.columnCount = columnCount;
            this.rowCount = rowCount;
            // The fill starts as whatever context.L.S() returns, and LoadProperties may change it
            // afterwards through SetFill, so context must be non-null here.
            FillStyle = this.context.L.S();
        }
        public ElementFill FillStyle
        {
            get { return fillStyle; }

            private set { fillStyle = value; }
        }
        public BlipFill Blip
        {
            get { return blip; }

            private set { blip = value; }
        }
        // Table
        public static MYC H(TableProperties properties, JYC context, int columnCount, int rowCount)
        {
            // The constructor is protected, so instances come from this factory. A null properties
            // gives an instance with no options and no part styles.
            MYC table = new MYC(context, columnCount, rowCount);
            table.LoadProperties(properties);
            return table;
        }
        public QNC I(int column, int row)
        {
            QNC cellStyle = new QNC(context);
            // The whole-table part is always applied first, so every other part is applied over
            // it.
            ApplyPart(LYC.A, cellStyle);
            if (J(KYC.B))
            {
                // Odd columns get Band1Vertical (LYC.C) and even columns get Band2Vertical
                // (LYC.E). For example, column 1 takes the first band and column 2 the second.
                if (column % 2 == 0)
                {
                    ApplyPart(LYC.E, cellStyle);
                }
                else
                {
                    ApplyPart(LYC.C, cellStyle);
                }
            }
            if (J(KYC.C))
            {
                // Even rows get Band1Horizontal (LYC.B). Odd rows get Band2Horizontal (LYC.D),
                // except row 1, which gets neither band. For example, row 2 → first band, row 3 →
                // second band, row 1 → none.
                if (row % 2 == 0)
                {
                    ApplyPart(LYC.B, cellStyle);
                }
                else if (row != 1)
                {
                    ApplyPart(LYC.D, cellStyle);
                }
            }
            if (J(KYC.D) && column == 1)
            {
                ApplyPart(LYC.F, cellStyle);
            }
            if (J(KYC.E) && row == 1)
            {
                ApplyPart(LYC.G, cellStyle);
            }
            if (J(KYC.F) && column == columnCount)
            {
                ApplyPart(LYC.H, cellStyle);
            }
            if (J(KYC.G) && row == rowCount)
            {
                ApplyPart(LYC.I, cellStyle);
            }
            // A combined mask passes only when both flags are set. The top-left corner needs both
            // first column and first row, not just one of them.
            if (J(KYC.D | KYC.E) && column == 1 && row == 1)
            {
                ApplyPart(LYC.K, cellStyle);
            }
            if (J(KYC.E | KYC.F) && column == columnCount && row == 1)
            {
                ApplyPart(LYC.J, cellStyle);
            }
            if (J(KYC.D | KYC.G) && column == 1 && row == rowCount)
            {
                ApplyPart(LYC.M, cellStyle);
            }
            if (J(KYC.F | KYC.G) && column == columnCount && row == rowCount)
            {
                ApplyPart(LYC.L, cellStyle);
            }
            return cellStyle;
        }
        /// <summary>
        /// True only when every bit of flags is also set in options. For example, with options = D
        /// alone, J(D) is true but J(D | E) is false.
        /// </summary>
        public bool J(KYC flags)
        {
            return (options & flags) == flags;
        }

        private void LoadProperties(TableProperties properties)
        {
            if (properties == null)
            {
                return;
            }

            if (properties.BandColumn != null)
            {
                if (properties.BandColumn.Value)
                {
                    options |= KYC.B;
                }
            }
            if (properties.BandRow != null)
            {
                if (properties.BandRow.Value)
                {
                    options |= KYC.C;
                }
            }
            if (properties.FirstColumn != null)
            {
                if (properties.FirstColumn.Value)
                {
                    options |= KYC.D;
                }

            }
            if (properties.FirstRow != null)
            {
                if (properties.FirstRow.Value)
                {
                    options |= KYC.E;
                }
            }
            if (properties.LastColumn != null)
            {
                if (properties.LastColumn.Value)
                {
                    options |= KYC.F;
                }

            }
            if (properties.LastRow != null)
            {
                if (properties.LastRow.Value)
                {
                    options |= KYC.G;
                }
            }

            // Children are handled in document order. Each style element calls LoadStyle, which
            // overwrites all thirteen entries, so the last style wins. Each fill element calls
            // SetFill in turn, and the last blip fill becomes Blip.
            foreach (DocumentFormat.OpenXml.OpenXmlElement item in properties.Elements())
            {
                TableStyleId styleId = item as TableStyleId;

                if (styleId != null)
                {
                    TableStyleType referencedStyle = context.K.CB(styleId.Text);

                    // A style id that context.K.CB cannot resolve is skipped without error.
                    if (referencedStyle != null)
                    {
                        LoadStyle(referencedStyle);
                    }
                }
                else
                {
                    TableStyle tableStyle = item as TableStyle;

                    if (tableStyle != null)
                    {
                        LoadStyle(tableStyle);
                    }
                    else
                    {
                        DocumentFormat.OpenXml.Drawing.NoFill noFill = item as DocumentFormat.OpenXml.Drawing.NoFill;

                        if (noFill != null)
                        {
                            FillStyle.SetFill(noFill);
                        }
                        else
                        {
                            SolidFill solidFill = item as SolidFill;

                            if (solidFill != null)
                            {
                                FillStyle.SetFill(solidFill);
                            }
                            else
                            {
                                GradientFill gradientFill = item as GradientFill;

                                if (gradientFill != null)
                                {
                                    FillStyle.SetFill(gradientFill);
                                }
                                else
                                {
                                    BlipFill blipFill = item as BlipFill;

                                    if (blipFill != null)
                                    {
                                        Blip = blipFill;
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }

        private void LoadStyle(TableStyleType style)
        {
            // All thirteen keys are written even when the style part is null, which clears any
            // part left over from an earlier style.
            partStyles[LYC.A] = style.WholeTable;
            partStyles[LYC.B] = style.Band1Horizontal;
            partStyles[LYC.C] = style.Band1Vertical;
            partStyles[LYC.D] = style.Band2Horizontal;
            partStyles[LYC.E] = style.Band2Vertical;
            partStyles[LYC.F] = style.FirstColumn;
            partStyles[LYC.G] = style.FirstRow;
            partStyles[LYC.H] = style.LastColumn;
            partStyles[LYC.I] = style.LastRow;
            partStyles[LYC.J] = style.NortheastCell;
            partStyles[LYC.K] = style.NorthwestCell;
            partStyles[LYC.L] = style.SoutheastCell;
            partStyles[LYC.M] = style.SouthwestCell;
        }
        private void ApplyPart(LYC part, QNC cellStyle)
        {
            TablePartStyleType partStyle;

            // When no style has been loaded the key is missing and nothing is applied.
            if (partStyles.TryGetValue(part, out partStyle))
            {
                ApplyPart(partStyle, cellStyle);
            }
        }

        private void ApplyPart(TablePartStyleType partStyle, QNC cellStyle)
        {
            if (partStyle == null)
            {
                return;
            }

            // The cell style is passed before the text style. Both are handed to QNC.H as they
            // are.
            cellStyle.H(partStyle.TableCellStyle);
            cellStyle.H(partStyle.TableCellTextStyle);
        }
    }
}
